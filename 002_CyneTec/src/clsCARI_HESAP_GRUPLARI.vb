Option Strict Off
Option Explicit On
Imports System.Data.Sqlclient
Imports System.Collections
Imports System.Data.SqlServerCe

''' <summary>
''' Wraps one row of the CARI_HESAP_GRUPLARI table as public fields and moves it between a local SQL
''' Server Compact database (dbConnCE) and a remote SQL Server (dbConn). Local methods build their
''' SQL by concatenation and run it directly. Online methods generate SQL from field lists through
''' shared helpers. crg_RECno is the key on both sides, and a value of zero means the record has not
''' been numbered yet.
''' </summary>
Public Class clsCARI_HESAP_GRUPLARI
    Implements IDisposable

    ''' <summary>
    ''' Resets every field by assigning Nothing. That gives zero for the numeric fields, Nothing for
    ''' the strings and Date.MinValue for the dates, so the result differs from a freshly
    ''' constructed object, whose dates start at 1900-01-01 and whose strings are empty. No command
    ''' or connection is released here.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        crg_RECno = Nothing
        crg_RECid_DBCno = Nothing
        crg_RECid_RECno = Nothing
        crg_SpecRECNo = Nothing
        crg_iptal = Nothing
        crg_fileid = Nothing
        crg_hidden = Nothing
        crg_kilitli = Nothing
        crg_degisti = Nothing
        crg_CheckSum = Nothing
        crg_create_user = Nothing
        crg_create_date = Nothing
        crg_lastup_user = Nothing
        crg_lastup_date = Nothing
        crg_special1 = Nothing
        crg_special2 = Nothing
        crg_special3 = Nothing
        crg_kod = Nothing
        crg_isim = Nothing
        crg_muhasebe_kodu = Nothing

        bTransfer = Nothing
        sFilter = Nothing

    End Sub

    ''' <summary>
    ''' Record number used as the WHERE key by every local and online select, update and delete.
    ''' Zero tells Insert_Local and UploadToServer that a new number must be obtained.
    ''' </summary>
    Public crg_RECno As Int64 = 0
    Public crg_RECid_DBCno As Int32 = 0
    Public crg_RECid_RECno As Int64 = 0
    Public crg_SpecRECNo As Int64 = 0
    Public crg_iptal As Int64 = 0
    Public crg_fileid As Int32 = 0
    Public crg_hidden As Int64 = 0
    Public crg_kilitli As Int64 = 0
    Public crg_degisti As Int64 = 0
    Public crg_CheckSum As Int64 = 0
    Public crg_create_user As Int32 = 0
    ''' <summary>
    ''' 1900-01-01 is the same fallback that Select_Local and LoadFrom_SQLDataReader use when the
    ''' column is NULL.
    ''' </summary>
    Public crg_create_date As Date = DateSerial(1900, 1, 1)
    Public crg_lastup_user As Int32 = 0
    Public crg_lastup_date As Date = DateSerial(1900, 1, 1)
    Public crg_special1 As String = ""
    Public crg_special2 As String = ""
    Public crg_special3 As String = ""
    Public crg_kod As String = ""
    Public crg_isim As String = ""
    Public crg_muhasebe_kodu As String = ""

    ''' <summary>
    ''' Exists only in the local table. Insert_Local and Update_Local write it and CreateTable_Local
    ''' adds it with default 0, but LoadFieldList leaves it out, so it is never sent to or read from
    ''' the server.
    ''' </summary>
    Public bTransfer As Int64

    ''' <summary>
    ''' Used for the generated and metadata queries, while several hand-written statements spell the
    ''' table name literally, so both must change together.
    ''' </summary>
    Private pTABLENAME As String = "CARI_HESAP_GRUPLARI"

    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1", so it has to begin with AND or be empty.
    ''' Download_All_FromServer extends it temporarily and restores the caller's value before
    ''' returning.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local table from the column metadata stored in sysobjectsce and syscolumnsce for
    ''' this table name. Returns True on success; any error jumps to L0, which closes the reader and
    ''' returns False.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0

        Dim dr As SqlCeDataReader
        Dim arrColumns As ArrayList = New ArrayList
        Dim cmd As SqlCeCommand = New SqlCeCommand
        Dim col As clsSyscolumns, i As Int32, id As Int64

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            id = .ExecuteScalar
            ' id is the object id found for the table name, and every column row with that id
            ' becomes a clsSyscolumns entry holding its name, xtype and length.
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & id
            dr = .ExecuteReader

            While dr.Read = True
                col = New clsSyscolumns
                col.columnName = dr.Item("name")
                col.xtype = dr.Item("xtype")
                col.length = dr.Item("length")
                arrColumns.Add(col)
            End While
            dr.Close()
            dr.Dispose()
            ' Example: for a column crg_kod whose type maps to nvarchar with length 25, the loop
            ' appends "crg_kod nvarchar(25) NULL,". Only nvarchar columns get a length, and every
            ' column is nullable.
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is a local identity primary key separate from crg_RECno; with no metadata rows
            ' the table holds only MID and bTransfer.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To arrColumns.Count - 1
                col = arrColumns.Item(i)
                .CommandText = .CommandText & col.columnName + " " + GetADOTypeCE(col.xtype)
                If UCase(GetADOTypeCE(col.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & col.length & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next i
            ' The bTransfer definition closes the list, so the trailing comma left by the
            ' preceding definition is always followed by a column.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With
        ' Runs after creation with the metadata columns and DefaultFieldList, whose entries carry
        ' SQL default literals and extra numbers not present in the other field lists.
        AddColumnsFromDefaultFieldList(pTABLENAME, arrColumns, DefaultFieldList)

        Return True
L0:
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Adds the current field values as a new local row. Returns True after execution, and False
    ''' when the generated statement is empty or an error reaches L0.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo L0
        Dim bResult As Boolean = False
        Dim fList As clsFieldList = New clsFieldList, cmdExec As SqlCeCommand, sqlInsert As String
        Dim dr As SqlCeDataReader

        cmdExec = New SqlCeCommand

        ' A zero key is replaced by the highest local crg_RECno plus one, e.g. 41 becomes 42, and
        ' an empty table (NULL maximum) yields 1. A nonzero key, such as one read from the server,
        ' is kept unchanged. The new number stays on the object even if the insert then fails.
        If crg_RECno = 0 Then
            With cmdExec
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(crg_RECno) as MAXID FROM CARI_HESAP_GRUPLARI WHERE 1=1 "
                dr = .ExecuteReader
                If dr.Read = True Then
                    If IsDBNull(dr.Item("MAXID")) = False Then crg_RECno = dr.Item("MAXID")
                End If
                dr.Close()
                dr.Dispose()
            End With
            crg_RECno = crg_RECno + 1
        End If

        ' Every field including bTransfer is listed with True as the fifth argument, as in
        ' DefaultFieldList but unlike LoadFieldList. GenerateInsertQuery turns the list into the
        ' statement.
        With fList
            .Add(New clsFieldL("crg_RECno", "int", crg_RECno, 0, True, 0))
            .Add(New clsFieldL("crg_RECid_DBCno", "int", crg_RECid_DBCno, 0, True, 0))
            .Add(New clsFieldL("crg_RECid_RECno", "int", crg_RECid_RECno, 0, True, 0))
            .Add(New clsFieldL("crg_SpecRECNo", "int", crg_SpecRECNo, 0, True, 0))
            .Add(New clsFieldL("crg_iptal", "int", crg_iptal, 0, True, 0))
            .Add(New clsFieldL("crg_fileid", "int", crg_fileid, 0, True, 0))
            .Add(New clsFieldL("crg_hidden", "int", crg_hidden, 0, True, 0))
            .Add(New clsFieldL("crg_kilitli", "int", crg_kilitli, 0, True, 0))
            .Add(New clsFieldL("crg_degisti", "int", crg_degisti, 0, True, 0))
            .Add(New clsFieldL("crg_CheckSum", "int", crg_CheckSum, 0, True, 0))
            .Add(New clsFieldL("crg_create_user", "int", crg_create_user, 0, True, 0))
            .Add(New clsFieldL("crg_create_date", "datetime", crg_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("crg_lastup_user", "int", crg_lastup_user, 0, True, 0))
            .Add(New clsFieldL("crg_lastup_date", "datetime", crg_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("crg_special1", "nvarchar", crg_special1, "", True, 0))
            .Add(New clsFieldL("crg_special2", "nvarchar", crg_special2, "", True, 0))
            .Add(New clsFieldL("crg_special3", "nvarchar", crg_special3, "", True, 0))
            .Add(New clsFieldL("crg_kod", "nvarchar", crg_kod, "", True, 0))
            .Add(New clsFieldL("crg_isim", "nvarchar", crg_isim, "", True, 0))
            .Add(New clsFieldL("crg_muhasebe_kodu", "nvarchar", crg_muhasebe_kodu, "", True, 0))

            .Add(New clsFieldL("bTransfer", "int", bTransfer, 0, True, 0))
        End With
        sqlInsert = GenerateInsertQuery(pTABLENAME, fList)
        ' Leaves with the function's default value False.
        If sqlInsert = String.Empty Then Exit Function

        With cmdExec
            .CommandText = sqlInsert
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return True

L0:
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Overwrites every column of the local row with key crg_RECno, including the key itself and
    ''' bTransfer. There is no error handler, so database errors reach the caller, and True is
    ''' returned even when no row matched.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim bResult As Boolean = False
        Dim cmdUpdate As SqlCeCommand

        cmdUpdate = New SqlCeCommand
        With cmdUpdate
            .Connection = dbConnCE
            ' Text values are trimmed and every apostrophe becomes a space before quoting, so
            ' "AB'C" is stored as "AB C". Dates go through SQLDateTime and numbers through CStr.
            .CommandText = "UPDATE CARI_HESAP_GRUPLARI SET " & _
                "crg_RECno = " & CStr(crg_RECno) & "" & _
            ",crg_RECid_DBCno = " & CStr(crg_RECid_DBCno) & "" & _
            ",crg_RECid_RECno = " & CStr(crg_RECid_RECno) & "" & _
            ",crg_SpecRECNo = " & CStr(crg_SpecRECNo) & "" & _
            ",crg_iptal = " & CStr(crg_iptal) & "" & _
            ",crg_fileid = " & CStr(crg_fileid) & "" & _
            ",crg_hidden = " & CStr(crg_hidden) & "" & _
            ",crg_kilitli = " & CStr(crg_kilitli) & "" & _
            ",crg_degisti = " & CStr(crg_degisti) & "" & _
            ",crg_CheckSum = " & CStr(crg_CheckSum) & "" & _
            ",crg_create_user = " & CStr(crg_create_user) & "" & _
            ",crg_create_date = " & SQLDateTime(crg_create_date) & "" & _
            ",crg_lastup_user = " & CStr(crg_lastup_user) & "" & _
            ",crg_lastup_date = " & SQLDateTime(crg_lastup_date) & "" & _
            ",crg_special1 = '" & Replace(Trim(crg_special1), "'", " ") & "'" & _
            ",crg_special2 = '" & Replace(Trim(crg_special2), "'", " ") & "'" & _
            ",crg_special3 = '" & Replace(Trim(crg_special3), "'", " ") & "'" & _
            ",crg_kod = '" & Replace(Trim(crg_kod), "'", " ") & "'" & _
            ",crg_isim = '" & Replace(Trim(crg_isim), "'", " ") & "'" & _
            ",crg_muhasebe_kodu = '" & Replace(Trim(crg_muhasebe_kodu), "'", " ") & "' " & _
            ",bTransfer = " & bTransfer & _
            " WHERE crg_RECno = " & CStr(crg_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With
        bResult = True

        Return bResult
    End Function

    ''' <summary>
    ''' Deletes the local rows whose crg_RECno matches. There is no error handler, and a missing row
    ''' is not reported.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdDel As SqlCeCommand

        cmdDel = New SqlCeCommand
        With cmdDel
            .Connection = dbConnCE
            .CommandText = "DELETE FROM CARI_HESAP_GRUPLARI WHERE crg_RECno = " & CStr(crg_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row with key crg_RECno into this object. Returns False only when the local
    ''' connection is closed; when no row matches, the fields keep their values and True is still
    ''' returned.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdSelect As SqlCeCommand, dr As SqlCeDataReader
        Dim bResult As Boolean = False

        cmdSelect = New SqlCeCommand

        If dbConnCE.State <> ConnectionState.Open Then Return bResult

        With cmdSelect
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM CARI_HESAP_GRUPLARI WHERE crg_RECno = " & CStr(crg_RECno)
            dr = .ExecuteReader
            If dr.Read = True Then
                ' NULL columns fall back to 0, 1900-01-01 or an empty string, matching the field
                ' initializers.
                crg_RECno = IfDBNull(dr.Item("crg_RECno"), 0)
                crg_RECid_DBCno = IfDBNull(dr.Item("crg_RECid_DBCno"), 0)
                crg_RECid_RECno = IfDBNull(dr.Item("crg_RECid_RECno"), 0)
                crg_SpecRECNo = IfDBNull(dr.Item("crg_SpecRECNo"), 0)
                crg_iptal = IfDBNull(dr.Item("crg_iptal"), 0)
                crg_fileid = IfDBNull(dr.Item("crg_fileid"), 0)
                crg_hidden = IfDBNull(dr.Item("crg_hidden"), 0)
                crg_kilitli = IfDBNull(dr.Item("crg_kilitli"), 0)
                crg_degisti = IfDBNull(dr.Item("crg_degisti"), 0)
                crg_CheckSum = IfDBNull(dr.Item("crg_CheckSum"), 0)
                crg_create_user = IfDBNull(dr.Item("crg_create_user"), 0)
                crg_create_date = IfDBNull(dr.Item("crg_create_date"), DateSerial(1900, 1, 1))
                crg_lastup_user = IfDBNull(dr.Item("crg_lastup_user"), 0)
                crg_lastup_date = IfDBNull(dr.Item("crg_lastup_date"), DateSerial(1900, 1, 1))
                crg_special1 = IfDBNull(dr.Item("crg_special1"), "")
                crg_special2 = IfDBNull(dr.Item("crg_special2"), "")
                crg_special3 = IfDBNull(dr.Item("crg_special3"), "")
                crg_kod = IfDBNull(dr.Item("crg_kod"), "")
                crg_isim = IfDBNull(dr.Item("crg_isim"), "")
                crg_muhasebe_kodu = IfDBNull(dr.Item("crg_muhasebe_kodu"), "")
                ' bTransfer is read without the NULL fallback used for the other columns.
                bTransfer = dr.Item("bTransfer")
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        bResult = True
        Return bResult
    End Function

    ''' <summary>
    ''' Refreshes this object from the server row with key crg_RECno, using the same field list as
    ''' the upload path. Returns True after reading, and False when no connection can be made (a
    ''' message box is shown) or an error jumps to L0.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim bInternalConn As Boolean
        Dim cmdSelect As SqlCommand
        Dim dr As SqlDataReader
        Dim bResult As Boolean = False

        Dim fldList As clsFieldList = New clsFieldList

        cmdSelect = New SqlCommand
        ' bInternalConn is False when this method opened the connection itself, and only then is
        ' it closed again with StopDBConn, so a connection the caller already had stays open.
        If dbConn.State <> ConnectionState.Open Then
            bInternalConn = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bInternalConn = True
        End If

        fldList = LoadFieldList()
        With cmdSelect
            .CommandText = GenerateSelectQuery(pTABLENAME, fldList) & "WHERE crg_RECno = " & crg_RECno
            .Connection = dbConn
            dr = .ExecuteReader
        End With
        ' Each row overwrites the fields of Me, so if several rows matched the last one wins; with
        ' none, the fields stay unchanged.
        While dr.Read = True
            LoadFrom_SQLDataReader(dr, Me)
        End While
        dr.Close()
        bResult = True
        If bInternalConn = False Then StopDBConn()
        Return bResult

L0:
        If bInternalConn = False Then StopDBConn()
        Return bResult
    End Function

    ''' <summary>
    ''' Sends this object to the server inside the caller's transaction. A zero crg_RECno means
    ''' insert; any other value means update of that server row. Returns True on success; errors
    ''' show a message box with the error number and description and return False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo L1
        Dim bInternalConn As Boolean, bRecordNeedsInsert As Boolean, sqlInsert As String
        Dim cmdInsert As SqlCommand, dr As SqlDataReader
        Dim bResult As Boolean = False

        cmdInsert = New SqlCommand

        ' The local connection must be open even though every command here runs on dbConn.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bResult
        End If

        If dbConn.State <> ConnectionState.Open Then
            bInternalConn = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bInternalConn = True
        End If
        cmdInsert.Connection = dbConn
        cmdInsert.Transaction = trans

        bRecordNeedsInsert = True
        If crg_RECno = 0 Then
            bRecordNeedsInsert = True
        Else
            bRecordNeedsInsert = False
        End If

        If bRecordNeedsInsert = True Then
            sqlInsert = GenerateInsertQueryOnline(pTABLENAME, "crg_", LoadFieldList)
            If sqlInsert = String.Empty Then GoTo L1

            With cmdInsert
                .CommandText = sqlInsert
                .ExecuteNonQuery()
            End With
            With cmdInsert
                ' After the insert, the server row whose crg_RECno equals @@IDENTITY gets
                ' crg_RECid_RECno copied from crg_RECno. The identity is then read back into
                ' crg_RECno, so the object refers to the server row and later calls take the
                ' update branch. @@IDENTITY still holds the inserted value after the intervening
                ' UPDATE because it reports the last identity generated in the session.
                .CommandText = "UPDATE CARI_HESAP_GRUPLARI SET crg_RECid_RECno=crg_RECno WHERE crg_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                dr = .ExecuteReader
                If dr.Read = True Then
                    crg_RECno = dr.Item("RECid")
                End If
                dr.Close()
            End With
        Else
            ' The update generated from the field list is limited to the existing server row by
            ' appending the key.
            sqlInsert = GenerateUpdateQueryOnline(pTABLENAME, "crg_", LoadFieldList)
            If sqlInsert = String.Empty Then GoTo L1

            With cmdInsert
                .CommandText = sqlInsert & " WHERE crg_RECno = " & CStr(crg_RECno)
                .ExecuteNonQuery()
            End With
        End If
        ' Closes only a connection that this method opened; a failure jumps to L1, which does the
        ' same.
        If bInternalConn = False Then StopDBConn()
        Return True

L1:
        bResult = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not dr Is Nothing Then dr.Close()
        If bInternalConn = False Then StopDBConn()
        Return bResult
    End Function

    ''' <summary>
    ''' Copies server rows into the local table, reporting progress through glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord and stopping early when glb_ProsesCanceled is set. There are three
    ''' modes. By default the local table is emptied and refilled. With bKaldigiYerdenDevanEt, only
    ''' rows above the highest local crg_RECno are fetched and inserted. With bOnlyModified, rows
    ''' changed since the newest local crg_lastup_date are inserted or updated. sFilter narrows
    ''' every mode.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0
        Dim bInternalConn As Boolean, bInsert As Boolean, ocrg_HESAP_HAREKETLERI As clsCARI_HESAP_GRUPLARI, fList As clsFieldList
        Dim cmdSelect As SqlCommand = New SqlCommand, cmdTemp As SqlCeCommand = New SqlCeCommand, cmdEditDate As SqlCeCommand = New SqlCeCommand
        Dim bResult As Boolean = False, drTemp As SqlCeDataReader, drSource As SqlDataReader
        Dim drEditDate As SqlCeDataReader
        ' Saved so that the filter additions below never outlive this call, on either the normal
        ' or the error path.
        Dim sCallerFilter As String = sFilter

        fList = New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bInternalConn = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bInternalConn = True
        End If

        If bOnlyModified = False Then
            With cmdTemp
                .Connection = dbConnCE
                ' Emptying the whole table lets rows be inserted without checking for an existing
                ' key when no filter is in force.
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM CARI_HESAP_GRUPLARI"
                    .ExecuteNonQuery()
                Else
                    ' Example: if the largest local key is 120, " AND crg_RECno > 120" is added;
                    ' an empty local table gives " AND crg_RECno > 0".
                    .CommandText = "SELECT MAX(crg_RECno) as MAX_RECno FROM CARI_HESAP_GRUPLARI WHERE 1=1 "
                    drTemp = .ExecuteReader
                    If drTemp.Read = True Then
                        sFilter = sFilter & " AND crg_RECno > " & IfDBNull(drTemp.Item("MAX_RECno"), 0)
                    End If
                    drTemp.Close()
                    drTemp.Dispose()
                End If
                .Dispose()
            End With
        Else
            ' Only local rows matching sFilter set the threshold, and when there are none the
            ' filter is left unchanged. Because the comparison is >=, rows whose date equals the
            ' newest local date are fetched again and updated.
            With cmdEditDate
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(crg_lastup_date) as MAX_EditDate FROM CARI_HESAP_GRUPLARI WHERE 1=1 " & sFilter
                drEditDate = .ExecuteReader
                If drEditDate.Read = True Then
                    If IsDBNull(drEditDate.Item("MAX_EditDate")) = False Then
                        sFilter = sFilter & " AND crg_lastup_date>=" & SQLDateTime(drEditDate.Item("MAX_EditDate")) & " "
                    End If
                End If
                drEditDate.Close()
                drEditDate.Dispose()
                .Dispose()
            End With
        End If

        With cmdSelect
            .Connection = dbConn
            ' The count uses the same filter as the data query, so glb_ProsesMaxRecord is the
            ' number of rows the loop expects to process.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_HESAP_GRUPLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            drSource = .ExecuteReader

            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If drSource.Read = True Then
                glb_ProsesMaxRecord = IfDBNull(drSource.Item("ToplamKayit"), 0)
            End If
            drSource.Close()

            fList = LoadFieldList()
            .CommandText = GenerateSelectQuery(pTABLENAME, fList) & " WHERE 1 = 1 " & sFilter
            ' Rows arrive in crg_lastup_date order in modified mode and crg_RECno order otherwise.
            ' With either threshold mode, a run stopped by cancellation therefore leaves the rows
            ' that the next run's threshold continues from.
            If bOnlyModified = True Then
                .CommandText = .CommandText & "  ORDER BY crg_lastup_date,crg_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY crg_RECno "
            End If

            drSource = .ExecuteReader
            While drSource.Read = True
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Each row gets a fresh object built with bNoControl True, so its constructor
                ' skips the table check.
                ocrg_HESAP_HAREKETLERI = New clsCARI_HESAP_GRUPLARI(True, False)
                LoadFrom_SQLDataReader(drSource, ocrg_HESAP_HAREKETLERI)

                ' Rows are inserted without an existence check when no filter is in force at all,
                ' or in resume mode, where the key threshold already excludes local keys. Every
                ' other case looks the key up locally and then inserts or updates. Example:
                ' modified mode on an empty local table adds no date filter, so with an empty
                ' caller filter every row is inserted directly.
                If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                    ocrg_HESAP_HAREKETLERI.Insert_Local()
                Else
                    bInsert = True
                    cmdTemp = New SqlCeCommand
                    With cmdTemp
                        .Connection = dbConnCE
                        .CommandText = "SELECT crg_RECno FROM CARI_HESAP_GRUPLARI WHERE crg_RECno=" & ocrg_HESAP_HAREKETLERI.crg_RECno
                        drTemp = .ExecuteReader
                        If drTemp.Read = True Then
                            bInsert = False
                        End If
                        drTemp.Close()
                        drTemp.Dispose()
                        .Dispose()
                    End With
                    If bInsert = True Then
                        ocrg_HESAP_HAREKETLERI.Insert_Local()
                    Else
                        ocrg_HESAP_HAREKETLERI.Update_Local()
                    End If
                End If
                ' Lets the interface process events between rows; the cancel flag is checked right
                ' after.
                Application.DoEvents()
                If glb_ProsesCanceled = True Then Exit While
            End While
            drSource.Close()
        End With
        bResult = True
        sFilter = sCallerFilter
        If bInternalConn = False Then StopDBConn()
        Return bResult

' On any error the open readers are closed, the filter is restored, an owned connection is stopped
' and False is returned.
L0:
        If Not IsNothing(drSource) Then drSource.Close()
        If Not IsNothing(drTemp) Then drTemp.Close()
        If Not IsNothing(drEditDate) Then drEditDate.Close()
        sFilter = sCallerFilter
        If bInternalConn = False Then StopDBConn()
        Return bResult

    End Function

    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA.TABLES lists it, and does nothing when
    ''' the local connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim cmdDrop As SqlCeCommand, drCE As SqlCeDataReader
        Dim bTableExists As Boolean = False
        cmdDrop = New SqlCeCommand
        With cmdDrop
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAP_GRUPLARI'"
            drCE = .ExecuteReader
            If drCE.Read = True Then
                bTableExists = True
            End If
            drCE.Close()
            drCE.Dispose()
            .Dispose()
        End With

        If bTableExists = True Then
            cmdDrop = New SqlCeCommand
            cmdDrop.Connection = dbConnCE
            cmdDrop.CommandText = "DROP TABLE CARI_HESAP_GRUPLARI"
            cmdDrop.ExecuteNonQuery()
            cmdDrop.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' With bNoControl True the object is built without touching the database, which the download
    ''' loop relies on for every row. Otherwise, when the local connection is open, the table is
    ''' looked up and created if it is missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)

        If bNoControl = True Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmdTemp As SqlCeCommand = New SqlCeCommand,
            drCE As SqlCeDataReader,
            bTableExists As Boolean = False
        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            drCE = .ExecuteReader
            If drCE.Read = True Then
                bTableExists = True
            End If
            drCE.Close()
            drCE.Dispose()
            .Dispose()
        End With

        ' DownloadSysObjects runs before CreateTable_Local, which builds its columns from the
        ' syscolumnsce rows for this table.
        If bDownloadSysObjects = True Then DownloadSysObjects()
        If bTableExists = False Then CreateTable_Local()

    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo L0

        Dim sql As String = ""

        ' The insert leaves crg_RECno out so the server generates it. It stamps both user columns
        ' with glb_User_no and the last-update date with GETDATE(), while crg_create_date keeps
        ' the object's value.
        If crg_RECno = 0 Then
            UploadToServerQuery = "INSERT INTO CARI_HESAP_GRUPLARI (" & _
            "crg_RECid_DBCno" & _
            ",crg_RECid_RECno" & _
            ",crg_SpecRECNo" & _
            ",crg_iptal" & _
            ",crg_fileid" & _
            ",crg_hidden" & _
            ",crg_kilitli" & _
            ", crg_degisti" & _
            ",crg_CheckSum" & _
            ",crg_create_user" & _
            ",crg_create_date" & _
            ",crg_lastup_user" & _
            ",crg_lastup_date" & _
            ",crg_special1" & _
            ", crg_special2" & _
            ",crg_special3" & _
            ",crg_kod" & _
            ",crg_isim" & _
            ",crg_muhasebe_kodu" & _
            ") VALUES (" & _
            CStr(crg_RECid_DBCno) & "" & _
            "," & CStr(crg_RECid_RECno) & "" & _
            "," & CStr(crg_SpecRECNo) & "" & _
            "," & CStr(crg_iptal) & "" & _
            "," & CStr(crg_fileid) & "" & _
            "," & CStr(crg_hidden) & "" & _
            "," & CStr(crg_kilitli) & "" & _
            "," & CStr(crg_degisti) & "" & _
            "," & CStr(crg_CheckSum) & "" & _
            "," & CStr(glb_User_no) & "" & _
            ", " & SQLDateTime(crg_create_date) & _
            "," & CStr(glb_User_no) & "" & _
            ",GETDATE()" & _
            ",'" & Replace(Trim(crg_special1), "'", " ") & "'" & _
            ",'" & Replace(Trim(crg_special2), "'", " ") & "'" & _
            ",'" & Replace(Trim(crg_special3), "'", " ") & "'" & _
            ",'" & Replace(Trim(crg_kod), "'", " ") & "'" & _
            ",'" & Replace(Trim(crg_isim), "'", " ") & "'" & _
            ",'" & Replace(Trim(crg_muhasebe_kodu), "'", " ") & "' )" & vbNewLine
            ' As in UploadToServer, the new row's crg_RECid_RECno is set from its generated key,
            ' and that key is then stored in @crg_RECno.
            UploadToServerQuery = UploadToServerQuery & "UPDATE CARI_HESAP_GRUPLARI SET crg_RECid_RECno=crg_RECno WHERE crg_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery = UploadToServerQuery & "SELECT @crg_RECno=@@IDENTITY" & vbNewLine
        Else
            ' Changes neither crg_create_date nor the key; it keeps the object's crg_lastup_user
            ' but sets crg_lastup_date with GETDATE().
            UploadToServerQuery = "UPDATE CARI_HESAP_GRUPLARI SET " & _
                "crg_RECid_DBCno = " & CStr(crg_RECid_DBCno) & "" & _
                ",crg_RECid_RECno = " & CStr(crg_RECid_RECno) & "" & _
                ",crg_SpecRECNo = " & CStr(crg_SpecRECNo) & "" & _
                ",crg_iptal = " & CStr(crg_iptal) & "" & _
                ",crg_fileid = " & CStr(crg_fileid) & "" & _
                ",crg_hidden = " & CStr(crg_hidden) & "" & _
                ",crg_kilitli = " & CStr(crg_kilitli) & "" & _
                ",crg_degisti = " & CStr(crg_degisti) & "" & _
                ",crg_CheckSum = " & CStr(crg_CheckSum) & "" & _
                ",crg_create_user = " & CStr(crg_create_user) & "" & _
                ",crg_lastup_user = " & CStr(crg_lastup_user) & "" & _
                ",crg_lastup_date = GETDATE()" & _
                ",crg_special1 = '" & Replace(Trim(crg_special1), "'", " ") & "'" & _
                ",crg_special2 = '" & Replace(Trim(crg_special2), "'", " ") & "'" & _
                ",crg_special3 = '" & Replace(Trim(crg_special3), "'", " ") & "'" & _
                ",crg_kod = '" & Replace(Trim(crg_kod), "'", " ") & "'" & _
                ",crg_isim = '" & Replace(Trim(crg_isim), "'", " ") & "'" & _
                ",crg_muhasebe_kodu = '" & Replace(Trim(crg_muhasebe_kodu), "'", " ") & "'" & _
                " WHERE crg_RECno = " & CStr(crg_RECno)
            ' For an existing record the known key goes into @crg_RECno directly, so after either
            ' branch the variable holds the record number.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @crg_RECno=" & crg_RECno & vbNewLine
        End If

        ' Exit Function returns the text assigned to the function name.
        Exit Function

L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return sql
    End Function

    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Field list used by Select_Online, UploadToServer and Download_All_FromServer, with False as
    ''' the fifth argument. It omits bTransfer, so that column never travels to the server.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim fieldList As clsFieldList = New clsFieldList
        With fieldList
            .Add(New clsFieldL("crg_RECno", "int", crg_RECno, 0, False, 0))
            .Add(New clsFieldL("crg_RECid_DBCno", "int", crg_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("crg_RECid_RECno", "int", crg_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("crg_SpecRECNo", "int", crg_SpecRECNo, 0, False, 0))
            .Add(New clsFieldL("crg_iptal", "int", crg_iptal, 0, False, 0))
            .Add(New clsFieldL("crg_fileid", "int", crg_fileid, 0, False, 0))
            .Add(New clsFieldL("crg_hidden", "int", crg_hidden, 0, False, 0))
            .Add(New clsFieldL("crg_kilitli", "int", crg_kilitli, 0, False, 0))
            .Add(New clsFieldL("crg_degisti", "int", crg_degisti, 0, False, 0))
            .Add(New clsFieldL("crg_CheckSum", "int", crg_CheckSum, 0, False, 0))
            .Add(New clsFieldL("crg_create_user", "int", crg_create_user, 0, False, 0))
            .Add(New clsFieldL("crg_create_date", "datetime", crg_create_date, 0, False, 0))
            .Add(New clsFieldL("crg_lastup_user", "int", crg_lastup_user, 0, False, 0))
            .Add(New clsFieldL("crg_lastup_date", "datetime", crg_lastup_date, 0, False, 0))
            .Add(New clsFieldL("crg_special1", "nvarchar", crg_special1, "", False, 0))
            .Add(New clsFieldL("crg_special2", "nvarchar", crg_special2, "", False, 0))
            .Add(New clsFieldL("crg_special3", "nvarchar", crg_special3, "", False, 0))
            .Add(New clsFieldL("crg_kod", "nvarchar", crg_kod, "", False, 0))
            .Add(New clsFieldL("crg_isim", "nvarchar", crg_isim, "", False, 0))
            .Add(New clsFieldL("crg_muhasebe_kodu", "nvarchar", crg_muhasebe_kodu, "", False, 0))
        End With
        Return fieldList
    End Function

    ''' <summary>
    ''' Field list passed only to AddColumnsFromDefaultFieldList during table creation. Text
    ''' defaults are given as the SQL literal '' rather than an empty string, and each entry ends
    ''' with a number that varies per column.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim fieldList As clsFieldList = New clsFieldList
        With fieldList
            .Add(New clsFieldL("crg_RECno", "int", crg_RECno, 0, True, 4))
            .Add(New clsFieldL("crg_RECid_DBCno", "int", crg_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("crg_RECid_RECno", "int", crg_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("crg_SpecRECNo", "int", crg_SpecRECNo, 0, True, 4))
            .Add(New clsFieldL("crg_iptal", "int", crg_iptal, 0, True, 2))
            .Add(New clsFieldL("crg_fileid", "int", crg_fileid, 0, True, 2))
            .Add(New clsFieldL("crg_hidden", "int", crg_hidden, 0, True, 2))
            .Add(New clsFieldL("crg_kilitli", "int", crg_kilitli, 0, True, 2))
            .Add(New clsFieldL("crg_degisti", "int", crg_degisti, 0, True, 2))
            .Add(New clsFieldL("crg_CheckSum", "int", crg_CheckSum, 0, True, 4))
            .Add(New clsFieldL("crg_create_user", "int", crg_create_user, 0, True, 2))
            .Add(New clsFieldL("crg_create_date", "datetime", crg_create_date, 0, True, 16))
            .Add(New clsFieldL("crg_lastup_user", "int", crg_lastup_user, 0, True, 2))
            .Add(New clsFieldL("crg_lastup_date", "datetime", crg_lastup_date, 0, True, 16))
            .Add(New clsFieldL("crg_special1", "nvarchar", crg_special1, "''", True, 4))
            .Add(New clsFieldL("crg_special2", "nvarchar", crg_special2, "''", True, 4))
            .Add(New clsFieldL("crg_special3", "nvarchar", crg_special3, "''", True, 4))
            .Add(New clsFieldL("crg_kod", "nvarchar", crg_kod, "''", True, 25))
            .Add(New clsFieldL("crg_isim", "nvarchar", crg_isim, "''", True, 40))
            .Add(New clsFieldL("crg_muhasebe_kodu", "nvarchar", crg_muhasebe_kodu, "''", True, 4))
        End With
        Return fieldList
    End Function

    ''' <summary>
    ''' Copies the columns of the reader's current row into the given object, with the same NULL
    ''' fallbacks as Select_Local. On Error Resume Next means a missing column or a failed
    ''' conversion skips that field and keeps its old value instead of stopping the load. bTransfer
    ''' is not read.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cCARI_HESAP_GRUPLARI As clsCARI_HESAP_GRUPLARI)
        On Error Resume Next
        With cCARI_HESAP_GRUPLARI
            .crg_RECno = IfDBNull(dr.Item("crg_RECno"), 0)
            .crg_RECid_DBCno = IfDBNull(dr.Item("crg_RECid_DBCno"), 0)
            .crg_RECid_RECno = IfDBNull(dr.Item("crg_RECid_RECno"), 0)
            .crg_SpecRECNo = IfDBNull(dr.Item("crg_SpecRECNo"), 0)
            .crg_iptal = IfDBNull(dr.Item("crg_iptal"), 0)
            .crg_fileid = IfDBNull(dr.Item("crg_fileid"), 0)
            .crg_hidden = IfDBNull(dr.Item("crg_hidden"), 0)
            .crg_kilitli = IfDBNull(dr.Item("crg_kilitli"), 0)
            .crg_degisti = IfDBNull(dr.Item("crg_degisti"), 0)
            .crg_CheckSum = IfDBNull(dr.Item("crg_CheckSum"), 0)
            .crg_create_user = IfDBNull(dr.Item("crg_create_user"), 0)
            .crg_create_date = IfDBNull(dr.Item("crg_create_date"), DateSerial(1900, 1, 1))
            .crg_lastup_user = IfDBNull(dr.Item("crg_lastup_user"), 0)
            .crg_lastup_date = IfDBNull(dr.Item("crg_lastup_date"), DateSerial(1900, 1, 1))
            .crg_special1 = IfDBNull(dr.Item("crg_special1"), "")
            .crg_special2 = IfDBNull(dr.Item("crg_special2"), "")
            .crg_special3 = IfDBNull(dr.Item("crg_special3"), "")
            .crg_kod = IfDBNull(dr.Item("crg_kod"), "")
            .crg_isim = IfDBNull(dr.Item("crg_isim"), "")
            .crg_muhasebe_kodu = IfDBNull(dr.Item("crg_muhasebe_kodu"), "")
        End With
    End Sub

End Class
