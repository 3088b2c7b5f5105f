Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Windows.Forms
''' <summary>
''' Holds one STOK_KATEGORILERI row as public fields and moves it between the local SQL Server CE
''' table on dbConnCE and the server table on dbConn. Each method builds its SQL text from the
''' current field values.
''' </summary>
Public Class clsSTOK_KATEGORILERI
    Implements IDisposable


    ''' <summary>
    ''' Field defaults (0, empty string, 1900-01-01) match the fallbacks used when a column reads
    ''' back as DBNull. A zero ktg_RECno is how Insert_Local, UploadToServer and UploadToServerQuery
    ''' tell a new record from an existing one.
    ''' </summary>
    Public ktg_RECno As Int64 = 0
    Public ktg_RECid_DBCno As Int32 = 0
    Public ktg_RECid_RECno As Int64 = 0
    Public ktg_SpecRECno As Int64 = 0
    Public ktg_iptal As Int64 = 0
    Public ktg_fileid As Int32 = 0
    Public ktg_hidden As Int64 = 0
    Public ktg_kilitli As Int64 = 0
    Public ktg_degisti As Int64 = 0
    Public ktg_checksum As Int64 = 0
    Public ktg_create_user As Int32 = 0
    Public ktg_create_date As Date = DateSerial(1900, 1, 1)
    Public ktg_lastup_user As Int32 = 0
    Public ktg_lastup_date As Date = DateSerial(1900, 1, 1)
    Public ktg_special1 As String = ""
    Public ktg_special2 As String = ""
    Public ktg_special3 As String = ""
    Public ktg_kod As String = ""
    Public ktg_isim As String = ""


    ''' <summary>
    ''' A column that exists only locally. CreateTable_Local adds it with DEFAULT 0, and
    ''' Insert_Local and Update_Local write it. LoadFieldList and LoadFrom_SQLDataReader leave it
    ''' out, so it is never sent to or read from the server. Rows built during a download therefore
    ''' keep its initial 0.
    ''' </summary>
    Public bTransfer As Int64

    ''' <summary>
    ''' Table name shared by the catalog lookups, CREATE TABLE, the generated queries and
    ''' DownloadSysObjs. Several other statements spell the name out literally, so a rename must
    ''' touch both.
    ''' </summary>
    Private pTABLENAME As String = "STOK_KATEGORILERI"

    ''' <summary>
    ''' Extra condition text appended raw after "WHERE 1=1" in the download queries, so it must
    ''' begin with " AND ...". Download_All_FromServer extends it during a run and then restores the
    ''' caller's value.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Only resets the fields: numbers become 0, dates become the default Date, and strings become
    ''' Nothing. No connection or command is held between calls, so nothing else needs releasing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ktg_RECno = Nothing
        ktg_RECid_DBCno = Nothing
        ktg_RECid_RECno = Nothing
        ktg_SpecRECno = Nothing
        ktg_iptal = Nothing
        ktg_fileid = Nothing
        ktg_hidden = Nothing
        ktg_kilitli = Nothing
        ktg_degisti = Nothing
        ktg_checksum = Nothing
        ktg_create_user = Nothing
        ktg_create_date = Nothing
        ktg_lastup_user = Nothing
        ktg_lastup_date = Nothing
        ktg_special1 = Nothing
        ktg_special2 = Nothing
        ktg_special3 = Nothing
        ktg_kod = Nothing
        ktg_isim = Nothing

        bTransfer = Nothing
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Builds the local table from the column list stored in the local catalog tables
    ''' sysobjectsce/syscolumnsce for pTABLENAME. It prepends an identity key MID and appends
    ''' bTransfer, then passes the same column list and DefaultFieldList to
    ''' AddColumnsFromDefaultFieldList. Returns False on any error, including one raised inside that
    ''' final call.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        Dim dr As SqlCeDataReader
        Dim aColsNotLocal As ArrayList = New ArrayList

        Dim cmd As SqlCeCommand = New SqlCeCommand
        Dim Constrained_Column As clsSyscolumns
        Dim i As Int32
        Dim obj_id_Table As Int64

        On Error GoTo hell

        'Tabloyu yerelde yarat

        With cmd
            .Connection = dbConnCE

            ' If the name is not in sysobjectsce, ExecuteScalar yields Nothing, which converts to
            ' 0. The column query then finds no rows and the table is created with only MID and
            ' bTransfer.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            obj_id_Table = cmd.ExecuteScalar

            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & obj_id_Table
            dr = .ExecuteReader
            While dr.Read
                Constrained_Column = New clsSyscolumns
                Constrained_Column.columnName = dr("name")
                Constrained_Column.xtype = dr("xtype")
                Constrained_Column.length = dr("length")
                aColsNotLocal.Add(Constrained_Column)
            End While
            dr.Close()
            dr.Dispose()

            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText &= "MID int IDENTITY(1, 1) PRIMARY KEY,"
            ' Every catalog column becomes nullable. Only types that GetADOTypeCE maps to nvarchar
            ' get a length. Example: a column that maps to nvarchar with length 25 adds "ktg_kod
            ' nvarchar(25) NULL,". An int column adds "name int NULL," with no length.
            For i = 0 To aColsNotLocal.Count - 1
                Constrained_Column = CType(aColsNotLocal(i), clsSyscolumns)

                .CommandText &= Constrained_Column.columnName & " " & modUtility.GetADOTypeCE(Constrained_Column.xtype)
                If UCase(modUtility.GetADOTypeCE(Constrained_Column.xtype)) = "NVARCHAR" Then
                    .CommandText &= "(" & Constrained_Column.length & ")"
                End If
                .CommandText &= " NULL,"
            Next
            ' The trailing comma left by the loop is closed off by this last column, so the
            ' statement is valid even when the loop adds nothing.
            .CommandText &= "bTransfer int DEFAULT 0 NULL)"

            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        modDatabase.AddColumnsFromDefaultFieldList(pTABLENAME, aColsNotLocal, Me.DefaultFieldList)
        Return True

' Reached on any runtime error. The reader may still be open when the catalog read failed, so it
' is closed before returning False.
hell:
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Writes the current fields, bTransfer included, as a new local row through
    ''' GenerateInsertQuery. Returns False if no query text could be built, or on any runtime error.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        'Insert_Local                                       -08.01.2015 23:32:21

        On Error GoTo hell
        Dim bResult As Boolean = False
        Dim dr As SqlCeDataReader
        'veritabaninda alanlarim listesi
        Dim cFL As clsFieldList = New clsFieldList
        Dim cmd As SqlCeCommand = New SqlCeCommand

        ' A new local number is MAX(ktg_RECno)+1, for example 41 becomes 42. On an empty table MAX
        ' is NULL, the field stays 0 and the row gets 1. Downloaded records arrive with their
        ' server number, which is nonzero, so it is kept.
        If Me.ktg_RECno = Nothing Or Me.ktg_RECno = 0 Then
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(ktg_RECno) as MAXID FROM STOK_KATEGORILERI WHERE 1=1 "
                dr = .ExecuteReader
                If dr.Read Then
                    If Not IsDBNull(dr("MAXID")) Then Me.ktg_RECno = dr("MAXID")
                End If
                dr.Close()
                dr.Dispose()
            End With
            Me.ktg_RECno += 1
        End If

        With cFL
            ' The "True" list marks fields for the local insert. The text defaults here differ
            ' from the numeric defaults in LoadFieldList and DefaultFieldList.
            .Add(New clsFieldL("ktg_RECno", "int", Me.ktg_RECno, "0", True, 0))
            .Add(New clsFieldL("ktg_RECid_DBCno", "int", Me.ktg_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("ktg_RECid_RECno", "int", Me.ktg_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("ktg_SpecRECno", "int", Me.ktg_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("ktg_iptal", "int", Me.ktg_iptal, "0", True, 0))
            .Add(New clsFieldL("ktg_fileid", "int", Me.ktg_fileid, "0", True, 0))
            .Add(New clsFieldL("ktg_hidden", "int", Me.ktg_hidden, "0", True, 0))
            .Add(New clsFieldL("ktg_kilitli", "int", Me.ktg_kilitli, "0", True, 0))
            .Add(New clsFieldL("ktg_degisti", "int", Me.ktg_degisti, "0", True, 0))
            .Add(New clsFieldL("ktg_checksum", "int", Me.ktg_checksum, "0", True, 0))
            .Add(New clsFieldL("ktg_create_user", "int", Me.ktg_create_user, "0", True, 0))
            .Add(New clsFieldL("ktg_create_date", "datetime", Me.ktg_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("ktg_lastup_user", "int", Me.ktg_lastup_user, "0", True, 0))
            .Add(New clsFieldL("ktg_lastup_date", "datetime", Me.ktg_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("ktg_special1", "nvarchar", Me.ktg_special1, "", True, 0))
            .Add(New clsFieldL("ktg_special2", "nvarchar", Me.ktg_special2, "", True, 0))
            .Add(New clsFieldL("ktg_special3", "nvarchar", Me.ktg_special3, "", True, 0))
            .Add(New clsFieldL("ktg_kod", "nvarchar", Me.ktg_kod, "", True, 0))
            .Add(New clsFieldL("ktg_isim", "nvarchar", Me.ktg_isim, "", True, 0))
            .Add(New clsFieldL("bTransfer", "int", Me.bTransfer, "0", True, 0))
        End With

        Dim SQL As String = GenerateInsertQuery(pTABLENAME, cFL)

        If SQL = String.Empty Then
            Return False
        End If

        With cmd
            .CommandText = SQL
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

hell:
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Rewrites every column of the local row whose ktg_RECno equals the field, and always returns
    ''' True. There is no error handler, so failures raise to the caller; inside
    ''' Download_All_FromServer they jump to that method's handler.
    ''' </summary>
    Public Function Update_Local() As Boolean
        'Update_Local                                       -08.01.2015 23:32:21

        Dim bResult As Boolean = False
        Dim cmd As SqlCeCommand = New SqlCeCommand

        With cmd
            .Connection = dbConnCE

            ' Strings are trimmed and each single quote becomes a space before being embedded, so
            ' "O'Neil " is stored as "O Neil". Dates go through SQLDateTime for literal
            ' formatting.
            .CommandText = "UPDATE STOK_KATEGORILERI SET ktg_RECno = " & Me.ktg_RECno & ",ktg_RECid_DBCno = " & Me.ktg_RECid_DBCno & ",ktg_RECid_RECno = " & Me.ktg_RECid_RECno & ",ktg_SpecRECno = " & Me.ktg_SpecRECno & ",ktg_iptal = " & Me.ktg_iptal & ",ktg_fileid = " & Me.ktg_fileid & ",ktg_hidden = " & Me.ktg_hidden & ",ktg_kilitli = " & Me.ktg_kilitli & ",ktg_degisti = " & Me.ktg_degisti & ",ktg_checksum = " & Me.ktg_checksum & ",ktg_create_user = " & Me.ktg_create_user & ",ktg_create_date = " & SQLDateTime(Me.ktg_create_date) & ",ktg_lastup_user = " & Me.ktg_lastup_user & ",ktg_lastup_date = " & SQLDateTime(Me.ktg_lastup_date) & ",ktg_special1 = '" & Replace(Trim(Me.ktg_special1), "'", " ") & "',ktg_special2 = '" & Replace(Trim(Me.ktg_special2), "'", " ") & "',ktg_special3 = '" & Replace(Trim(Me.ktg_special3), "'", " ") & "',ktg_kod = '" & Replace(Trim(Me.ktg_kod), "'", " ") & "',ktg_isim = '" & Replace(Trim(Me.ktg_isim), "'", " ") & "' ,bTransfer = " & Me.bTransfer & " WHERE ktg_RECno = " & Me.ktg_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With

        bResult = True
        Return bResult
    End Function

    ''' <summary>
    ''' Removes the local row matching ktg_RECno. Nothing is deleted when no row has that number,
    ''' and errors raise to the caller.
    ''' </summary>
    Public Sub Delete_Local()
        'Delete_Local	                                    -08.01.2015 23:32:21

        Dim cmd As SqlCeCommand = New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_KATEGORILERI WHERE ktg_RECno = " & Me.ktg_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Fills the fields from the local row with the current ktg_RECno. Returns True only when a row
    ''' is found. A closed local connection returns False without running any query.
    ''' </summary>
    Public Function Select_Local() As Boolean
        'Select_Local	                                      -08.01.2015 23:32:21

        Dim cmd As SqlCeCommand = New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bResult As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_KATEGORILERI WHERE ktg_RECno = " & Me.ktg_RECno
            dr = .ExecuteReader
            If dr.Read Then
                ' DBNull columns fall back to the same defaults the field declarations use, so a
                ' NULL reads back as 0, an empty string, or 1900-01-01.
                Me.ktg_RECno = IfDBNull(dr("ktg_RECno"), 0)
                Me.ktg_RECid_DBCno = IfDBNull(dr("ktg_RECid_DBCno"), 0)
                Me.ktg_RECid_RECno = IfDBNull(dr("ktg_RECid_RECno"), 0)
                Me.ktg_SpecRECno = IfDBNull(dr("ktg_SpecRECno"), 0)
                Me.ktg_iptal = IfDBNull(dr("ktg_iptal"), 0)
                Me.ktg_fileid = IfDBNull(dr("ktg_fileid"), 0)
                Me.ktg_hidden = IfDBNull(dr("ktg_hidden"), 0)
                Me.ktg_kilitli = IfDBNull(dr("ktg_kilitli"), 0)
                Me.ktg_degisti = IfDBNull(dr("ktg_degisti"), 0)
                Me.ktg_checksum = IfDBNull(dr("ktg_checksum"), 0)
                Me.ktg_create_user = IfDBNull(dr("ktg_create_user"), 0)
                Me.ktg_create_date = IfDBNull(dr("ktg_create_date"), DateSerial(1900, 1, 1))
                Me.ktg_lastup_user = IfDBNull(dr("ktg_lastup_user"), 0)
                Me.ktg_lastup_date = IfDBNull(dr("ktg_lastup_date"), DateSerial(1900, 1, 1))
                Me.ktg_special1 = IfDBNull(dr("ktg_special1"), "")
                Me.ktg_special2 = IfDBNull(dr("ktg_special2"), "")
                Me.ktg_special3 = IfDBNull(dr("ktg_special3"), "")
                Me.ktg_kod = IfDBNull(dr("ktg_kod"), "")
                Me.ktg_isim = IfDBNull(dr("ktg_isim"), "")
                Me.bTransfer = dr("bTransfer")
                bResult = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        Return bResult
    End Function

    ''' <summary>
    ''' Reloads this object from the server row with the same ktg_RECno, using the column set from
    ''' LoadFieldList. A failed connection attempt shows a message and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        'Select_Online                                      -08.01.2015 23:32:21

        Dim dr As SqlDataReader
        Dim cmd As SqlCommand = New SqlCommand
        Dim bResult As Boolean = False
        Dim bOldDbConnStatus As Boolean

        Dim cFL As clsFieldList = New clsFieldList

        On Error GoTo hell

        ' Remembers whether the server connection was already open. Only a connection opened here
        ' is closed again, so a caller's open connection or transaction is left alone.
        If dbConn.State <> ConnectionState.Open Then
            bOldDbConnStatus = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bOldDbConnStatus = True
        End If

        cFL = LoadFieldList()

        With cmd
            .CommandText = GenerateSelectQuery(pTABLENAME, cFL) & "WHERE ktg_RECno = " & Me.ktg_RECno
            .Connection = dbConn
            dr = .ExecuteReader
            ' Each row read overwrites the fields through LoadFrom_SQLDataReader. If several rows
            ' matched, the last one wins, and bResult turns True on the first.
            While dr.Read
                LoadFrom_SQLDataReader(dr, Me)
                bResult = True
            End While
            dr.Close()
        End With

        If Not bOldDbConnStatus Then StopDBConn()
        Return bResult

' On error the result keeps whatever was set before the failure, so a row loaded before the error
' still returns True.
hell:
        If Not bOldDbConnStatus Then StopDBConn()
        Return bResult

    End Function

    ''' <summary>
    ''' Sends this record to the server inside the caller's transaction, so the caller decides
    ''' commit or rollback. The local connection must be open even though no local query runs here.
    ''' Returns True on success; errors show a message and return False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        'UploadToServer	                                  -08.01.20  2:41:17
        Dim SQL As String
        Dim dr As SqlDataReader
        Dim bResult As Boolean = False
        Dim bCreateNewRecord As Boolean
        Dim cmd As SqlCommand = New SqlCommand
        Dim bOldDbConnStatus As Boolean

        On Error GoTo hell

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bResult
        End If

        If dbConn.State <> ConnectionState.Open Then
            bOldDbConnStatus = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bOldDbConnStatus = True
        End If

        cmd.Connection = dbConn
        cmd.Transaction = trans

        ' ktg_RECno of 0 means the record has never been on the server, so it is inserted.
        ' Otherwise the server row with that number is updated.
        bCreateNewRecord = True
        If Me.ktg_RECno = Nothing Then
            bCreateNewRecord = True
        Else
            bCreateNewRecord = False
        End If

        If bCreateNewRecord Then
            SQL = GenerateInsertQueryOnline(pTABLENAME, "ktg_", LoadFieldList)

            If SQL = String.Empty Then
                GoTo hell
            Else
                With cmd
                    .CommandText = SQL
                    .ExecuteNonQuery()
                End With

                ' After the insert, @@IDENTITY holds the number the server assigned. Its
                ' ktg_RECid_RECno is set to that same number, which is then read back into
                ' ktg_RECno so this object points at the new server row.
                cmd.CommandText = "UPDATE STOK_KATEGORILERI SET ktg_RECid_RECno=ktg_RECno WHERE ktg_RECno=@@IDENTITY"
                cmd.ExecuteNonQuery()

                cmd.CommandText = "select @@IDENTITY as RECid"
                dr = cmd.ExecuteReader
                If dr.Read Then
                    Me.ktg_RECno = dr("RECid")
                End If
                dr.Close()
            End If
        Else
            ' The update reuses the LoadFieldList columns and targets the server row by the
            ' existing ktg_RECno.
            SQL = GenerateUpdateQueryOnline(pTABLENAME, "ktg_", LoadFieldList)

            If SQL = String.Empty Then
                GoTo hell
            Else
                With cmd
                    .CommandText = SQL & " WHERE ktg_RECno = " & Me.ktg_RECno
                    .ExecuteNonQuery()
                End With
            End If
        End If

        If Not bOldDbConnStatus Then StopDBConn()
        Return True

' An empty generated query also jumps here, so the message shows whatever Err currently holds. The
' connection is closed only if this call opened it.
hell:
        bResult = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(dr) Then dr.Close()
        If Not bOldDbConnStatus Then StopDBConn()
        Return bResult
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. By default the local table is
    ''' emptied and every server row is inserted. With the second flag set and the first not set,
    ''' only rows above the local maximum ktg_RECno are fetched and appended. With bOnlyModified
    ''' set, rows edited since the newest local ktg_lastup_date are fetched and inserted or updated.
    ''' Returns True when the row loop ends, including after a cancel.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        'Download_All_FromServer	                          -09.01.2015 10:19:26

        On Error GoTo hell
        Dim bResult As Boolean = False
        Dim dr As SqlDataReader
        Dim dr2 As SqlCeDataReader
        Dim dr3 As SqlCeDataReader

        Dim Record As clsSTOK_KATEGORILERI
        Dim cmdRemote As SqlCommand = New SqlCommand
        Dim cmdLocal As SqlCeCommand = New SqlCeCommand
        Dim cmdLocalLastUP As SqlCeCommand = New SqlCeCommand
        Dim bCreateNewRecord As Boolean
        Dim cFL As clsFieldList = New clsFieldList
        ' sFilter is extended below for this run only and is restored on both exit paths, so
        ' repeated calls do not pile up conditions.
        Dim sOldFilter As String = sFilter


        Dim bOldDbConnStatus As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bOldDbConnStatus = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bOldDbConnStatus = True
        End If

        If Not bOnlyModified Then
            With cmdLocal
                .Connection = dbConnCE
                If Not bKaldigiYerdenDevanEt Then
                    .CommandText = "DELETE FROM STOK_KATEGORILERI"
                    .ExecuteNonQuery()
                Else
                    ' Resume mode: if the local maximum is 120, the filter becomes "AND ktg_RECno
                    ' > 120". An empty local table gives "> 0". This relies on earlier runs
                    ' inserting in ascending ktg_RECno order.
                    .CommandText = "SELECT MAX(ktg_RECno) as MAX_RECno FROM STOK_KATEGORILERI WHERE 1=1 "
                    dr2 = .ExecuteReader
                    If dr2.Read Then
                        sFilter &= "AND ktg_RECno > " & IfDBNull(dr2("MAX_RECno"), 0)
                    End If
                    dr2.Close()
                    dr2.Dispose()
                End If
                .Dispose()
            End With
        Else
            With cmdLocalLastUP
                .Connection = dbConnCE

                ' The local maximum is taken only over rows matching the caller's filter. The >=
                ' comparison re-fetches rows stamped exactly at that time, and the existence check
                ' below turns them into updates rather than duplicates.
                .CommandText = "SELECT MAX(ktg_lastup_date) as MAX_EditDate FROM STOK_KATEGORILERI WHERE 1=1 " & sFilter
                dr3 = .ExecuteReader
                If dr3.Read Then
                    If Not IsDBNull(dr3("MAX_EditDate")) Then
                        sFilter &= " AND ktg_lastup_date>=" & modMain.SQLDateTime(dr3("MAX_EditDate")) & " "
                    End If
                End If

                dr3.Close()
                dr3.Dispose()
                .Dispose()
            End With
        End If

        With cmdRemote
            .Connection = dbConn
            ' The count fills glb_ProsesMaxRecord for progress display. NOLOCK reads without
            ' shared locks, so it may differ from the number of rows actually read next.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_KATEGORILERI WITH (NOLOCK) WHERE 1=1 " & sFilter
            dr = cmdRemote.ExecuteReader

            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If dr.Read Then
                glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
            End If
            dr.Close()

            cFL = LoadFieldList()
            ' Rows come in ascending ktg_RECno, or by edit time then number in modified mode. This
            ' ordering is what lets a cancelled full or resume run continue from the local maximum
            ' next time.
            .CommandText = GenerateSelectQuery(pTABLENAME, cFL) & " WHERE 1 = 1 " & sFilter
            If bOnlyModified Then
                .CommandText &= "  ORDER BY ktg_lastup_date,ktg_RECno "
            Else
                .CommandText &= " ORDER BY ktg_RECno "
            End If

            dr = cmdRemote.ExecuteReader

            While dr.Read
                glb_ProsesActiveRecord += 1

                ' Passing True skips the table check in New, which would otherwise run a catalog
                ' query for every row.
                Record = New clsSTOK_KATEGORILERI(True)
                LoadFrom_SQLDataReader(dr, Record)


                ' Rows are inserted blindly when the table was just emptied with no caller filter,
                ' or in resume mode, where every fetched number is above the local maximum. In all
                ' other cases the local table is checked for the number first.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And bOnlyModified = False) Then
                    'kaldigi yerden devam et ise ve tamamini indir ise / yani yerelde degisiklik yapmiyorsa yeni kaydi sonuna ekleyerek gidiyor.
                    Record.Insert_Local()
                Else
                    bCreateNewRecord = True
                    cmdLocal = New SqlCeCommand
                    With cmdLocal
                        .Connection = dbConnCE
                        .CommandText = "SELECT ktg_RECno FROM STOK_KATEGORILERI WHERE ktg_RECno=" & Record.ktg_RECno
                        dr2 = .ExecuteReader
                        If dr2.Read Then
                            bCreateNewRecord = False
                        End If
                        dr2.Close()
                        dr2.Dispose()
                        .Dispose()
                    End With

                    If bCreateNewRecord Then
                        Record.Insert_Local()
                    Else
                        Record.Update_Local()
                    End If
                End If

                ' Lets the UI repaint and process input so a cancel can set glb_ProsesCanceled.
                ' The loop stops after the current row; rows already written stay in the local
                ' table.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit While
            End While

            dr.Close()
            bResult = True
        End With

        If Not bOldDbConnStatus Then StopDBConn()
        sFilter = sOldFilter
        Return bResult

' Closes any reader that was opened and only the connection this call opened, then restores
' sFilter. Rows written before the error remain and the result is False.
hell:
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(dr2) Then dr2.Close()
        If Not IsNothing(dr3) Then dr3.Close()
        If Not bOldDbConnStatus Then StopDBConn()
        sFilter = sOldFilter
        Return bResult

    End Function

    ''' <summary>
    ''' Drops the local table only when the local connection is open and INFORMATION_SCHEMA lists
    ''' the table; otherwise it does nothing.
    ''' </summary>
    Public Sub DropTable()
        'DropTable()

        Dim bFound As Boolean
        Dim cmd As SqlCeCommand = New SqlCeCommand

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        bFound = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_KATEGORILERI'"
            Dim dr As SqlCeDataReader = .ExecuteReader
            If dr.Read Then bFound = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        If bFound Then
            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_KATEGORILERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' With bNoControl True the object is a plain value holder and touches no database. Otherwise,
    ''' when the local connection is open, it makes sure the local table exists.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim bFound As Boolean
        Dim cmd As SqlCeCommand = New SqlCeCommand

        bFound = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            Dim dr As SqlCeDataReader = .ExecuteReader
            If dr.Read Then bFound = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        ' DownloadSysObjects runs before CreateTable_Local, so whatever it stores is in place when
        ' that method reads sysobjectsce/syscolumnsce to build the table.
        If bDownloadSysObjects Then DownloadSysObjects()

        If Not bFound Then CreateTable_Local()
    End Sub

    Public Function UploadToServerQuery() As String
        'UploadToServerQuery	                              -09.01.2015 10:19:36

        On Error GoTo hell
        UploadToServerQuery = ""

        If Me.ktg_RECno = Nothing Then
            ' The insert omits ktg_RECno, so the server assigns it and @@IDENTITY picks it up on
            ' the next two lines. Both user columns take glb_User_no, and the edit time is the
            ' server's GETDATE(), while the creation date comes from the field.
            UploadToServerQuery = "INSERT INTO STOK_KATEGORILERI (ktg_RECid_DBCno,ktg_RECid_RECno,ktg_SpecRECno,ktg_iptal,ktg_fileid,ktg_hidden,ktg_kilitli, ktg_degisti,ktg_checksum,ktg_create_user,ktg_create_date,ktg_lastup_user,ktg_lastup_date,ktg_special1, ktg_special2,ktg_special3,ktg_kod,ktg_isim) VALUES (" & Me.ktg_RECid_DBCno & "," & Me.ktg_RECid_RECno & "," & Me.ktg_SpecRECno & "," & Me.ktg_iptal & "," & Me.ktg_fileid & "," & Me.ktg_hidden & "," & Me.ktg_kilitli & "," & Me.ktg_degisti & "," & Me.ktg_checksum & "," & glb_User_no & ", " & SQLDateTime(Me.ktg_create_date) & "," & glb_User_no & "," & "GETDATE()" & ",'" & Replace(Trim(Me.ktg_special1), "'", " ") & "','" & Replace(Trim(Me.ktg_special2), "'", " ") & "','" & Replace(Trim(Me.ktg_special3), "'", " ") & "','" & Replace(Trim(Me.ktg_kod), "'", " ") & "','" & Replace(Trim(Me.ktg_isim), "'", " ") & "' )" & vbNewLine
            UploadToServerQuery &= "UPDATE STOK_KATEGORILERI SET ktg_RECid_RECno=ktg_RECno WHERE ktg_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery &= "SELECT @ktg_RECno=@@IDENTITY" & vbNewLine
        Else
            ' The update leaves ktg_create_date untouched, stamps ktg_lastup_date with the server
            ' time, and keeps the object's own user numbers.
            UploadToServerQuery = ("UPDATE STOK_KATEGORILERI SET ktg_RECid_DBCno = " & Me.ktg_RECid_DBCno & ",ktg_RECid_RECno = " & Me.ktg_RECid_RECno & ",ktg_SpecRECno = " & Me.ktg_SpecRECno & ",ktg_iptal = " & Me.ktg_iptal & ",ktg_fileid = " & Me.ktg_fileid & ",ktg_hidden = " & Me.ktg_hidden & ",ktg_kilitli = " & Me.ktg_kilitli & ",ktg_degisti = " & Me.ktg_degisti & ",ktg_checksum = " & Me.ktg_checksum & ",ktg_create_user = " & Me.ktg_create_user & ",ktg_lastup_user = " & Me.ktg_lastup_user & ",ktg_lastup_date = GETDATE(),ktg_special1 = '" & Replace(Trim(Me.ktg_special1), "'", " ") & "',ktg_special2 = '" & Replace(Trim(Me.ktg_special2), "'", " ") & "',ktg_special3 = '" & Replace(Trim(Me.ktg_special3), "'", " ") & "',ktg_kod = '" & Replace(Trim(Me.ktg_kod), "'", " ") & "',ktg_isim = '" & Replace(Trim(Me.ktg_isim), "'", " ") & "' WHERE ktg_RECno = " & Me.ktg_RECno)
            UploadToServerQuery &= vbNewLine & "SELECT @ktg_RECno=" & Me.ktg_RECno & vbNewLine
        End If

        Exit Function

hell:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return ""
    End Function

    ''' <summary>
    ''' Hands pTABLENAME to DownloadSys
    ''' </summary>
    Public Sub DownloadSysObjects()
        'DownloadSysObjects	                              -09.01.2015 10:19:26
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Column set used for every server query: select, online insert and online update. bTransfer
    ''' is not part of it, so that column never travels to the server.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        'LoadFieldList	                                      -09.01.2015 10:19:26
        LoadFieldList = New clsFieldList

        With LoadFieldList
            .Add(New clsFieldL("ktg_RECno", "int", Me.ktg_RECno, 0, False, 0))
            .Add(New clsFieldL("ktg_RECid_DBCno", "int", Me.ktg_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("ktg_RECid_RECno", "int", Me.ktg_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("ktg_SpecRECno", "int", Me.ktg_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("ktg_iptal", "int", Me.ktg_iptal, 0, False, 0))
            .Add(New clsFieldL("ktg_fileid", "int", Me.ktg_fileid, 0, False, 0))
            .Add(New clsFieldL("ktg_hidden", "int", Me.ktg_hidden, 0, False, 0))
            .Add(New clsFieldL("ktg_kilitli", "int", Me.ktg_kilitli, 0, False, 0))
            .Add(New clsFieldL("ktg_degisti", "int", Me.ktg_degisti, 0, False, 0))
            .Add(New clsFieldL("ktg_checksum", "int", Me.ktg_checksum, 0, False, 0))
            .Add(New clsFieldL("ktg_create_user", "int", Me.ktg_create_user, 0, False, 0))
            .Add(New clsFieldL("ktg_create_date", "datetime", Me.ktg_create_date, 0, False, 0))
            .Add(New clsFieldL("ktg_lastup_user", "int", Me.ktg_lastup_user, 0, False, 0))
            .Add(New clsFieldL("ktg_lastup_date", "datetime", Me.ktg_lastup_date, 0, False, 0))
            .Add(New clsFieldL("ktg_special1", "nvarchar", Me.ktg_special1, "", False, 0))
            .Add(New clsFieldL("ktg_special2", "nvarchar", Me.ktg_special2, "", False, 0))
            .Add(New clsFieldL("ktg_special3", "nvarchar", Me.ktg_special3, "", False, 0))
            .Add(New clsFieldL("ktg_kod", "nvarchar", Me.ktg_kod, "", False, 0))
            .Add(New clsFieldL("ktg_isim", "nvarchar", Me.ktg_isim, "", False, 0))
        End With

    End Function

    ''' <summary>
    ''' Column set with the True flag and a size in the last argument (25 for ktg_kod, 50 for
    ''' ktg_isim, 16 for dates). Only CreateTable_Local uses it, through
    ''' AddColumnsFromDefaultFieldList.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        'DefaultFieldList	                                -15.11.28 23:11: 5
        DefaultFieldList = New clsFieldList

        With DefaultFieldList
            .Add(New clsFieldL("ktg_RECno", "int", Me.ktg_RECno, 0, True, 4))
            .Add(New clsFieldL("ktg_RECid_DBCno", "int", Me.ktg_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("ktg_RECid_RECno", "int", Me.ktg_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("ktg_SpecRECno", "int", Me.ktg_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("ktg_iptal", "int", Me.ktg_iptal, 0, True, 2))
            .Add(New clsFieldL("ktg_fileid", "int", Me.ktg_fileid, 0, True, 2))
            .Add(New clsFieldL("ktg_hidden", "int", Me.ktg_hidden, 0, True, 2))
            .Add(New clsFieldL("ktg_kilitli", "int", Me.ktg_kilitli, 0, True, 2))
            .Add(New clsFieldL("ktg_degisti", "int", Me.ktg_degisti, 0, True, 2))
            .Add(New clsFieldL("ktg_checksum", "int", Me.ktg_checksum, 0, True, 4))
            .Add(New clsFieldL("ktg_create_user", "int", Me.ktg_create_user, 0, True, 2))
            .Add(New clsFieldL("ktg_create_date", "datetime", Me.ktg_create_date, 0, True, 16))
            .Add(New clsFieldL("ktg_lastup_user", "int", Me.ktg_lastup_user, 0, True, 2))
            .Add(New clsFieldL("ktg_lastup_date", "datetime", Me.ktg_lastup_date, 0, True, 16))
            .Add(New clsFieldL("ktg_special1", "nvarchar", Me.ktg_special1, "''", True, 4))
            .Add(New clsFieldL("ktg_special2", "nvarchar", Me.ktg_special2, "''", True, 4))
            .Add(New clsFieldL("ktg_special3", "nvarchar", Me.ktg_special3, "''", True, 4))
            .Add(New clsFieldL("ktg_kod", "nvarchar", Me.ktg_kod, "''", True, 25))
            .Add(New clsFieldL("ktg_isim", "nvarchar", Me.ktg_isim, "''", True, 50))
        End With

    End Function

    ''' <summary>
    ''' With On Error Resume Next, a missing column or failed conversion skips just that field and
    ''' leaves its previous value in place. bTransfer is never assigned here. The object is passed
    ''' ByRef, but only its fields change.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cSTOK_KATEGORILERI As clsSTOK_KATEGORILERI)
        On Error Resume Next
        'LoadFrom_SQLDataReader()
        With cSTOK_KATEGORILERI
            .ktg_RECno = IfDBNull(dr("ktg_RECno"), 0)
            .ktg_RECid_DBCno = IfDBNull(dr("ktg_RECid_DBCno"), 0)
            .ktg_RECid_RECno = IfDBNull(dr("ktg_RECid_RECno"), 0)
            .ktg_SpecRECno = IfDBNull(dr("ktg_SpecRECno"), 0)
            .ktg_iptal = IfDBNull(dr("ktg_iptal"), 0)
            .ktg_fileid = IfDBNull(dr("ktg_fileid"), 0)
            .ktg_hidden = IfDBNull(dr("ktg_hidden"), 0)
            .ktg_kilitli = IfDBNull(dr("ktg_kilitli"), 0)
            .ktg_degisti = IfDBNull(dr("ktg_degisti"), 0)
            .ktg_checksum = IfDBNull(dr("ktg_checksum"), 0)
            .ktg_create_user = IfDBNull(dr("ktg_create_user"), 0)
            .ktg_create_date = IfDBNull(dr("ktg_create_date"), DateSerial(1900, 1, 1))
            .ktg_lastup_user = IfDBNull(dr("ktg_lastup_user"), 0)
            .ktg_lastup_date = IfDBNull(dr("ktg_lastup_date"), DateSerial(1900, 1, 1))
            .ktg_special1 = IfDBNull(dr("ktg_special1"), "")
            .ktg_special2 = IfDBNull(dr("ktg_special2"), "")
            .ktg_special3 = IfDBNull(dr("ktg_special3"), "")
            .ktg_kod = IfDBNull(dr("ktg_kod"), "")
            .ktg_isim = IfDBNull(dr("ktg_isim"), "")
        End With
    End Sub

End Class
