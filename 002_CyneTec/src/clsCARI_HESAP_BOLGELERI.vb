Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
''' <summary>
''' Holds one CARI_HESAP_BOLGELERI row in public fields and moves it between a local SQL Server
''' Compact database (dbConnCE) and a remote SQL Server (dbConn). Unless told to skip checks, the
''' constructor makes sure the local table exists, building it from the column metadata in
''' sysobjectsce/syscolumnsce. The *_Local methods insert, update, delete and reload the row on the
''' local side. Select_Online, UploadToServer and UploadToServerQuery read or write the server copy.
''' Download_All_FromServer copies server rows into the local table in one of three modes: a full
''' reload, a resume after the highest local bol_RECno, or only rows changed since the newest local
''' bol_lastup_date. The select, update and delete statements all locate the row by bol_RECno, so
''' that field must be set before they are called.
''' </summary>
Public Class clsCARI_HESAP_BOLGELERI
    Implements IDisposable
    Public bol_RECno As Long = 0
    Public bol_RECid_DBCno As Integer = 0
    Public bol_RECid_RECno As Long = 0
    Public bol_SpecRECno As Long = 0
    Public bol_iptal As Long = 0
    Public bol_fileid As Integer = 0
    Public bol_hidden As Long = 0
    Public bol_kilitli As Long = 0
    Public bol_degisti As Long = 0
    Public bol_checksum As Long = 0
    Public bol_create_user As Integer = 0
    ''' <summary>
    ''' The 1900-01-01 date is also the fallback that Select_Local and LoadFrom_SQLDataReader store
    ''' when the date column is NULL.
    ''' </summary>
    Public bol_create_date As Date = DateSerial(1900, 1, 1)
    Public bol_lastup_user As Integer = 0
    Public bol_lastup_date As Date = DateSerial(1900, 1, 1)
    Public bol_special1 As String = ""
    Public bol_special2 As String = ""
    Public bol_special3 As String = ""
    Public bol_kod As String = ""
    Public bol_ismi As String = ""
    ''' <summary>
    ''' Written by Insert_Local and Update_Local and read back by Select_Local. It is absent from
    ''' LoadFieldList, so server reads and writes never carry it.
    ''' </summary>
    Public bTransfer As Long

    '//FILTRELER
    Private pTABLENAME As String = "CARI_HESAP_BOLGELERI"
    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1 " in Download_All_FromServer. That method adds
    ''' conditions to it instead of replacing it, so conditions from an earlier call on the same
    ''' instance stay in force.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Assigning Nothing to a numeric or Date field gives that type's default value (0 or the zero
    ''' date), and strings become Nothing. The instance holds no connection or command, so nothing
    ''' else is released here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        bol_RECno = Nothing
        bol_RECid_DBCno = Nothing
        bol_RECid_RECno = Nothing
        bol_SpecRECno = Nothing
        bol_iptal = Nothing
        bol_fileid = Nothing
        bol_hidden = Nothing
        bol_kilitli = Nothing
        bol_degisti = Nothing
        bol_checksum = Nothing
        bol_create_user = Nothing
        bol_create_date = Nothing
        bol_lastup_user = Nothing
        bol_lastup_date = Nothing
        bol_special1 = Nothing
        bol_special2 = Nothing
        bol_special3 = Nothing
        bol_kod = Nothing
        bol_ismi = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Creates the local table from the metadata already stored for this table name in the Compact
    ''' system tables. Any error jumps to RET_FALSE and the method returns False, which includes the
    ''' case where the table already exists.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo RET_FALSE
        Dim ColumnsArray As New ArrayList
        Dim SQL As New SqlCeCommand
        Dim cSyscol As clsSyscolumns
        Dim cnt As Integer
        Dim obID As Long
        Dim rs As SqlCeDataReader

        With SQL
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            ' ExecuteScalar yields Nothing when no sysobjectsce row matches, and VB converts that
            ' to 0. The column query below then looks for id 0.
            obID = SQL.ExecuteScalar
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & obID
            rs = .ExecuteReader
            ' Copies each column's name, type code and length into a clsSyscolumns entry. The loop
            ' below turns these entries into the CREATE TABLE column list.
            While rs.Read
                cSyscol = New clsSyscolumns
                cSyscol.columnName = CType(rs("name"), String)
                cSyscol.xtype = CType(rs("xtype"), Integer)
                cSyscol.length = CType(rs("length"), Integer)
                ColumnsArray.Add(cSyscol)
            End While
            rs.Close()
            rs.Dispose()

            'CREATE TABLE
            .CommandText = "CREATE TABLE " & pTABLENAME & "("

            'EKLENEN FIELD
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"

            For cnt = 0 To ColumnsArray.Count - 1
                cSyscol = ColumnsArray(cnt)

                ' Each column becomes "name TYPE NULL,". For example, if GetADOTypeCE returns
                ' "nvarchar" for bol_kod with length 25, the fragment is "bol_kod nvarchar(25)
                ' NULL,". UCase makes that test ignore the case of the returned type name.
                .CommandText = .CommandText & cSyscol.columnName & " " & GetADOTypeCE(cSyscol.xtype)
                If UCase(GetADOTypeCE(cSyscol.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & cSyscol.length & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next
            '//EKLENEN FIELD
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            ' The connection is reassigned here, but it is the same dbConnCE as above. Every
            ' column is created nullable, so missing values read back as DBNull and are later
            ' replaced by IfDBNull defaults.
            .ExecuteNonQuery()
        End With


        'EKLEME YAPILAN KISIM (_ADDITIONAL COLUMNS_) (2)
        AddColumnsFromDefaultFieldList(pTABLENAME, ColumnsArray, DefaultFieldList())

        Return True
        RET_FALSE:
        If Not rs Is Nothing Then rs.Close()
        Return False
    End Function

    ''' <summary>
    ''' Inserts the current field values into the local table through GenerateInsertQuery. When
    ''' bol_RECno is 0 it first assigns the next key: with local keys 1 to 7, bol_RECno becomes 8.
    ''' On an empty table MAX is NULL, so the value stays 0 and becomes 1.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim rs As SqlCeDataReader
        On Error GoTo RET_FALSE

        Dim bReturn As Boolean = False
        Dim fl As New clsFieldList
        Dim SQL As New SqlCeCommand

        If bol_RECno = 0 Then
            With SQL
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(bol_RECno) as MAXID FROM CARI_HESAP_BOLGELERI WHERE 1=1 "
                rs = .ExecuteReader
                ' The read is skipped when MAX is NULL, leaving bol_RECno at 0 before the +1
                ' below.
                If rs.Read Then
                    If Not IsDBNull(rs("MAXID")) Then
                        bol_RECno = rs("MAXID")
                    End If
                End If
                rs.Close()
                rs.Dispose()
                bol_RECno = bol_RECno + 1
            End With
        End If

        With fl
            .Add(New clsFieldL("bol_RECno", "int", bol_RECno, "0", True, 0))
            .Add(New clsFieldL("bol_RECid_DBCno", "int", bol_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("bol_RECid_RECno", "int", bol_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("bol_SpecRECno", "int", bol_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("bol_iptal", "int", bol_iptal, "0", True, 0))
            .Add(New clsFieldL("bol_fileid", "int", bol_fileid, "0", True, 0))
            .Add(New clsFieldL("bol_hidden", "int", bol_hidden, "0", True, 0))
            .Add(New clsFieldL("bol_kilitli", "int", bol_kilitli, "0", True, 0))
            .Add(New clsFieldL("bol_degisti", "int", bol_degisti, "0", True, 0))
            .Add(New clsFieldL("bol_checksum", "int", bol_checksum, "0", True, 0))
            .Add(New clsFieldL("bol_create_user", "int", bol_create_user, "0", True, 0))
            .Add(New clsFieldL("bol_create_date", "datetime", bol_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("bol_lastup_user", "int", bol_lastup_user, "0", True, 0))
            .Add(New clsFieldL("bol_lastup_date", "datetime", bol_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("bol_special1", "nvarchar", bol_special1, "", True, 0))
            .Add(New clsFieldL("bol_special2", "nvarchar", bol_special2, "", True, 0))
            .Add(New clsFieldL("bol_special3", "nvarchar", bol_special3, "", True, 0))
            .Add(New clsFieldL("bol_kod", "nvarchar", bol_kod, "", True, 0))
            .Add(New clsFieldL("bol_ismi", "nvarchar", bol_ismi, "", True, 0))
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))
        End With

        Dim QUERY As String = GenerateInsertQuery(pTABLENAME, fl)

        ' An empty generated query is treated as a failure.
        If QUERY = String.Empty Then
            GoTo RET_FALSE
        End If

        With SQL
            .CommandText = QUERY
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

        ' Both the error path and the empty-query path end here without a Return. A VB Boolean
        ' function then yields False.
        RET_FALSE:
        If Not rs Is Nothing Then rs.Close()
    End Function

    ''' <summary>
    ''' Overwrites every column of the local row whose bol_RECno matches. There is no error handler,
    ''' so exceptions reach the caller. It returns True even when no row matched.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim bReturn As Boolean = False

        Dim SQL As New SqlCeCommand

        With SQL
            .Connection = dbConnCE
            ' Text values are trimmed, and single quotes become spaces so they cannot end the
            ' literal: "O'Neil " becomes 'O Neil'. Numbers go in through CStr, and dates through
            ' SQLDateTime.
            .CommandText = "UPDATE CARI_HESAP_BOLGELERI SET bol_RECno = " & CStr(bol_RECno) & ",bol_RECid_DBCno = " & CStr(bol_RECid_DBCno) & ",bol_RECid_RECno = " & CStr(bol_RECid_RECno) & ",bol_SpecRECno = " & CStr(bol_SpecRECno) & ",bol_iptal = " & CStr(bol_iptal) & ",bol_fileid = " & CStr(bol_fileid) & ",bol_hidden = " & CStr(bol_hidden) & ",bol_kilitli = " & CStr(bol_kilitli) & ",bol_degisti = " & CStr(bol_degisti) & ",bol_checksum = " & CStr(bol_checksum) & ",bol_create_user = " & CStr(bol_create_user) & ",bol_create_date = " & SQLDateTime(bol_create_date) & ",bol_lastup_user = " & CStr(bol_lastup_user) & ",bol_lastup_date = " & SQLDateTime(bol_lastup_date) & ",bol_special1 = '" & Replace(Trim(bol_special1), "'", " ") & "',bol_special2 = '" & Replace(Trim(bol_special2), "'", " ") & "',bol_special3 = '" & Replace(Trim(bol_special3), "'", " ") & "',bol_kod = '" & Replace(Trim(bol_kod), "'", " ") & "',bol_ismi = '" & Replace(Trim(bol_ismi), "'", " ") & "' ,bTransfer = " & CStr(bTransfer) & " WHERE bol_RECno = " & bol_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
    End Function

    ''' <summary>
    ''' Deletes the local row with the current bol_RECno. If no row matches, nothing happens and no
    ''' error is raised.
    ''' </summary>
    Public Sub Delete_Local()
        Dim SQL As New SqlCeCommand

        With SQL
            .Connection = dbConnCE
            .CommandText = "DELETE FROM CARI_HESAP_BOLGELERI WHERE bol_RECno = " & CStr(bol_RECno)
            .ExecuteNonQuery()
            .Dispose()

        End With
    End Sub

    ''' <summary>
    ''' Reloads all fields from the local row with the current bol_RECno. It exits with the default
    ''' False when the local connection is closed. Otherwise it returns True whether or not a row
    ''' was found, and the fields keep their previous values when none was found.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim bReturn As Boolean = False

        Dim SQL As New SqlCeCommand

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With SQL
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM CARI_HESAP_BOLGELERI WHERE bol_RECno = " & CStr(bol_RECno)
            Dim rs As SqlCeDataReader = .ExecuteReader

            ' NULL columns are replaced with the same defaults the fields start with: 0, an empty
            ' string, or 1900-01-01.
            If rs.Read Then
                bol_RECno = IfDBNull(rs("bol_RECno"), 0)
                bol_RECid_DBCno = IfDBNull(rs("bol_RECid_DBCno"), 0)
                bol_RECid_RECno = IfDBNull(rs("bol_RECid_RECno"), 0)
                bol_SpecRECno = IfDBNull(rs("bol_SpecRECno"), 0)
                bol_iptal = IfDBNull(rs("bol_iptal"), 0)
                bol_fileid = IfDBNull(rs("bol_fileid"), 0)
                bol_hidden = IfDBNull(rs("bol_hidden"), 0)
                bol_kilitli = IfDBNull(rs("bol_kilitli"), 0)
                bol_degisti = IfDBNull(rs("bol_degisti"), 0)
                bol_checksum = IfDBNull(rs("bol_checksum"), 0)
                bol_create_user = IfDBNull(rs("bol_create_user"), 0)
                bol_create_date = IfDBNull(rs("bol_create_date"), DateSerial(1900, 1, 1))
                bol_lastup_user = IfDBNull(rs("bol_lastup_user"), 0)
                bol_lastup_date = IfDBNull(rs("bol_lastup_date"), DateSerial(1900, 1, 1))
                bol_special1 = IfDBNull(rs("bol_special1"), "")
                bol_special2 = IfDBNull(rs("bol_special2"), "")
                bol_special3 = IfDBNull(rs("bol_special3"), "")
                bol_kod = IfDBNull(rs("bol_kod"), "")
                bol_ismi = IfDBNull(rs("bol_ismi"), "")
                ' Unlike the other columns, bTransfer is read without IfDBNull. A NULL there makes
                ' the conversion raise out of this method.
                bTransfer = rs("bTransfer")
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
            Return True
        End With

    End Function

    ''' <summary>
    ''' Reads this row's server copy into the instance. bConnOpened records whether dbConn was
    ''' already open. The method closes the connection afterwards only if it opened it itself, so a
    ''' caller's open connection is left alone.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo RET_FALSE

        Dim bConnOpened As Boolean
        Dim SQL As New SqlCommand
        Dim dr As SqlDataReader
        Dim bReturn As Boolean = False
        Dim fl As New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bConnOpened = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReturn
            End If
        Else
            bConnOpened = True
        End If

        ' LoadFieldList supplies the 19 columns to select. bTransfer is not among them and is
        ' therefore not refreshed here.
        fl = LoadFieldList()
        With SQL
            .CommandText = GenerateSelectQuery(pTABLENAME, fl) & "WHERE bol_RECno = " & CStr(bol_RECno)
            .Connection = dbConn
            dr = .ExecuteReader
        End With

        ' If several server rows matched, each read overwrites the fields, so the last row wins.
        While dr.Read
            LoadFrom_SQLDataReader(dr, Me)
        End While
        dr.Close()
        bReturn = True
        If Not bConnOpened Then StopDBConn()
        Return bReturn
        ' Errors land here and return False after the same conditional close of the connection.
        RET_FALSE:
        If Not bConnOpened Then StopDBConn()
        Return bReturn
    End Function

    ''' <summary>
    ''' Writes this row to the server inside the caller's transaction. It inserts when bol_RECno is
    ''' 0 and updates the row with that key otherwise. After an insert, the new identity is copied
    ''' back into bol_RECno, so a second call updates rather than inserting again.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo RET_FALSE

        Dim bConnOpened As Boolean
        Dim SQL As New SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim bDoInsert As Boolean
        Dim QUERY As String
        Dim bReturn As Boolean = False

        ' The local connection must be open even though only server statements run here.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bReturn
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnOpened = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReturn
            End If
        Else
            bConnOpened = True
        End If

        With SQL
            .Connection = dbConn
            ' SqlClient requires the command to carry the connection's pending transaction. trans
            ' must therefore come from dbConn, or be Nothing when no transaction is open.
            .Transaction = trans
        End With

        bDoInsert = True


        If bol_RECno = 0 Then
            bDoInsert = True
        Else
            bDoInsert = False
        End If

        If bDoInsert Then
            QUERY = GenerateInsertQueryOnline(pTABLENAME, "bol_", LoadFieldList())
            If QUERY = String.Empty Then GoTo RET_FALSE
            With SQL
                .CommandText = QUERY
                .ExecuteNonQuery()

                ' @@IDENTITY is the last identity value produced on this connection. This
                ' statement and the SELECT below must therefore follow the insert directly, with
                ' no other identity-producing insert in between.
                .CommandText = "UPDATE CARI_HESAP_BOLGELERI SET bol_RECid_RECno=bol_RECno WHERE bol_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                dr = .ExecuteReader
                If dr.Read Then
                    bol_RECno = dr("RECid")
                End If
                dr.Close()
            End With
        Else
            QUERY = GenerateUpdateQueryOnline(pTABLENAME, "bol_", LoadFieldList())
            If QUERY = String.Empty Then GoTo RET_FALSE
            With SQL
                ' The generated SET list is limited to the row with the current key.
                .CommandText = QUERY & " WHERE bol_RECno = " & CStr(bol_RECno)
                .ExecuteNonQuery()
            End With
        End If

        If Not bConnOpened Then StopDBConn()
        Return True

        ' Closes any open reader and closes the connection if this method opened it. It then shows
        ' the error number and text and returns False, so a caller holding trans can decide
        ' whether to roll back.
        RET_FALSE:
        bReturn = False
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If Not bConnOpened Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn

    End Function

    ''' <summary>
    ''' Copies server rows into the local table. bOnlyModified alone fetches rows changed since the
    ''' newest local bol_lastup_date and upserts them. bKaldigiYerdenDevanEt alone fetches only keys
    ''' above the local maximum. With neither flag, the local table is emptied and fully reloaded.
    ''' Progress goes into glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo RET_FALSE

        Dim bConnOpened As Boolean
        Dim cCARI_HESAP_BOLGELERI As clsCARI_HESAP_BOLGELERI
        Dim SQL As New SqlCommand
        Dim LocalSQL As New SqlCeCommand
        Dim LocalSQL2 As New SqlCeCommand
        Dim dr As SqlDataReader
        Dim localDR As SqlCeDataReader
        Dim bRecordFound As Boolean
        Dim bReturn As Boolean = False
        Dim fl As New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bConnOpened = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReturn
            End If
        Else
            bConnOpened = True '// DB Baglantı var idi..Mikro_Server baglantısı zaten acık
        End If

        If Not bOnlyModified Then
            LocalSQL.Connection = dbConnCE
            If Not bKaldigiYerdenDevanEt Then
                ' A full reload empties the local table first, so every fetched row can be
                ' inserted without an existence check.
                LocalSQL.CommandText = "DELETE FROM CARI_HESAP_BOLGELERI"
                LocalSQL.ExecuteNonQuery()
            Else
                LocalSQL.CommandText = "SELECT MAX(bol_RECno) as MAX_RECno FROM CARI_HESAP_BOLGELERI WHERE 1=1 "
                localDR = LocalSQL.ExecuteReader
                If localDR.Read Then
                    ' Resume mode: with a local maximum of 120, the filter gains "AND bol_RECno >
                    ' 120". An empty local table gives 0, which fetches everything.
                    sFilter = sFilter + "AND bol_RECno > " & IfDBNull(localDR("MAX_RECno"), 0)
                End If
                localDR.Close()
                localDR.Dispose()
            End If
            LocalSQL.Dispose()
        Else
            LocalSQL.Connection = dbConnCE
            ' The existing sFilter is applied to the local query as well, so earlier conditions
            ' restrict which local rows set the date.
            LocalSQL.CommandText = "SELECT MAX(bol_lastup_date) as MAX_EditDate FROM CARI_HESAP_BOLGELERI WHERE 1=1 " & sFilter
            localDR = LocalSQL.ExecuteReader
            If localDR.Read Then
                If Not IsDBNull(localDR("MAX_EditDate")) Then
                    ' The filter uses >= rather than >, so rows carrying exactly the newest local
                    ' timestamp are fetched again. They then take the update path instead of being
                    ' duplicated.
                    sFilter = sFilter & " AND bol_lastup_date>=" & SQLDateTime(CDate(localDR("MAX_EditDate"))) & " "
                End If
            End If
            localDR.Close()
            localDR.Dispose()
            LocalSQL.Dispose()
        End If

        SQL.Connection = dbConn
        ' Counts the rows the filter will return, so progress can be shown as
        ' glb_ProsesActiveRecord of glb_ProsesMaxRecord. NOLOCK lets the count read uncommitted
        ' data.
        SQL.CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_HESAP_BOLGELERI WITH (NOLOCK) WHERE 1=1 " & sFilter
        dr = SQL.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dr.Read Then
            glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
        End If
        dr.Close()

        fl = LoadFieldList()
        SQL.CommandText = GenerateSelectQuery(pTABLENAME, fl) & " WHERE 1 = 1 " & sFilter
        ' Modified rows come in edit-date order, and other modes in key order.
        If bOnlyModified Then
            SQL.CommandText = SQL.CommandText & "  ORDER BY bol_lastup_date,bol_RECno "
        Else
            SQL.CommandText = SQL.CommandText & " ORDER BY bol_RECno "
        End If

        dr = SQL.ExecuteReader
        While dr.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Passing True skips the constructor's table check for each row's instance.
            cCARI_HESAP_BOLGELERI = New clsCARI_HESAP_BOLGELERI(True)
            LoadFrom_SQLDataReader(dr, cCARI_HESAP_BOLGELERI)
            ' A direct insert is enough when the filter is empty, because the table was just
            ' emptied, or in resume mode, because every fetched key is above the local maximum. A
            ' downloaded row has a non-zero bol_RECno, so Insert_Local keeps the server key.
            If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                cCARI_HESAP_BOLGELERI.Insert_Local()
            Else
                ' bRecordFound ends True only when no local row has this key. It therefore marks
                ' an insert, and False marks an update.
                bRecordFound = True
                LocalSQL2 = New SqlCeCommand
                LocalSQL2.Connection = dbConnCE
                LocalSQL2.CommandText = "SELECT bol_RECno FROM CARI_HESAP_BOLGELERI WHERE bol_RECno=" & cCARI_HESAP_BOLGELERI.bol_RECno
                localDR = LocalSQL2.ExecuteReader
                If localDR.Read Then
                    bRecordFound = False
                End If
                localDR.Close()
                localDR.Dispose()
                LocalSQL2.Dispose()
                If bRecordFound Then
                    cCARI_HESAP_BOLGELERI.Insert_Local()
                Else
                    cCARI_HESAP_BOLGELERI.Update_Local()
                End If
            End If
            ' DoEvents keeps the UI responsive and lets a UI action set glb_ProsesCanceled. Rows
            ' already written stay in the local table after a cancel.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled Then Exit While
        End While
        dr.Close()

        bReturn = True
        If Not bConnOpened Then StopDBConn()

        Return bReturn
        ' On error, any open readers are closed and the connection is closed if this method opened
        ' it. The method then returns False.
        RET_FALSE:
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(localDR) Then localDR.Close()
        If Not bConnOpened Then StopDBConn()

        Return bReturn
    End Function

    ''' <summary>
    ''' Drops the local table only if INFORMATION_SCHEMA lists it. If the local connection is
    ''' closed, the method does nothing.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim SQL As New SqlCeCommand
        Dim bTableFound As Boolean = False

        With SQL
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAP_BOLGELERI'"
            Dim rs As SqlCeDataReader = .ExecuteReader()
            If rs.Read Then
                bTableFound = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With

        If bTableFound Then
            SQL = New SqlCeCommand
            With SQL
                .Connection = dbConnCE
                .CommandText = "DROP TABLE CARI_HESAP_BOLGELERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' bNoControl = True builds a bare instance with no database access. Download_All_FromServer
    ''' uses that for each row. Otherwise, if the local connection is open, the table's existence is
    ''' checked and the table is created when missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        MyBase.New()
        If bNoControl Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim SQL As New SqlCeCommand
        Dim bTableFound As Boolean = False

        With SQL
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            Dim rs As SqlCeDataReader = .ExecuteReader()
            If rs.Read Then
                bTableFound = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()

            ' Metadata is downloaded before CreateTable_Local runs. That way table creation reads
            ' the system-table entries this call just fetched.
            If bDownloadSysObjects Then
                DownloadSysObjects()
            End If

            If Not bTableFound Then CreateTable_Local()
        End With
    End Sub

    Public Function UploadToServerQuery() As String
        Dim Str As String
        On Error GoTo RET_FALSE

        UploadToServerQuery = ""


        If bol_RECno = 0 Then

            ' The insert omits bol_RECno and bTransfer. It stores glb_User_no as both create and
            ' last-update user, and stamps bol_lastup_date with the server's GETDATE(). Str starts
            ' as Nothing, which & treats as an empty string.
            Str = Str & "INSERT INTO CARI_HESAP_BOLGELERI (bol_RECid_DBCno,bol_RECid_RECno,bol_SpecRECno,bol_iptal,bol_fileid,bol_hidden,bol_kilitli, bol_degisti,bol_checksum,bol_create_user,bol_create_date,bol_lastup_user,bol_lastup_date,bol_special1, bol_special2,bol_special3,bol_kod,bol_ismi) VALUES (" & bol_RECid_DBCno & "," & bol_RECid_RECno & "," & bol_SpecRECno & "," & bol_iptal & "," & bol_fileid & "," & bol_hidden & "," & bol_kilitli & "," & _
                bol_degisti & "," & bol_checksum & "," & glb_User_no & ", " & SQLDateTime(bol_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim(bol_special1), "'", " ") & "','" & Replace(Trim(bol_special2), "'", " ") & "','" & Replace(Trim(bol_special3), "'", " ") & "','" & Replace(Trim(bol_kod), "'", " ") & "','" & Replace(Trim(bol_ismi), "'", " ") & "' )" & vbCrLf


            Str = Str + _
                "UPDATE CARI_HESAP_BOLGELERI SET bol_RECid_RECno=bol_RECno WHERE bol_RECno=@@IDENTITY" & vbCrLf
            Str = Str + _
                "SELECT @bol_RECno=@@IDENTITY" & vbCrLf

        Else

            ' The update leaves bol_RECno, bol_create_date and bTransfer untouched and sets
            ' bol_lastup_date to GETDATE(). That server time is what Download_All_FromServer later
            ' compares in its modified-only mode.
            Str = "UPDATE CARI_HESAP_BOLGELERI SET bol_RECid_DBCno = " & CStr(bol_RECid_DBCno) & ",bol_RECid_RECno = " & CStr(bol_RECid_RECno) & ",bol_SpecRECno = " & CStr(bol_SpecRECno) & ",bol_iptal = " & CStr(bol_iptal) & ",bol_fileid = " & CStr(bol_fileid) & ",bol_hidden = " & CStr(bol_hidden) & ",bol_kilitli = " & CStr(bol_kilitli) & ",bol_degisti = " & CStr(bol_degisti) & ",bol_checksum = " & CStr(bol_checksum) & ",bol_create_user = " & CStr(bol_create_user) & ",bol_lastup_user = " & CStr(bol_lastup_user) & ",bol_lastup_date = GETDATE(),bol_special1 = '" & Replace(Trim(bol_special1), "'", " ") & "',bol_special2 = '" & Replace(Trim(bol_special2), "'", " ") & "',bol_special3 = '" & Replace(Trim(bol_special3), "'", " ") & "',bol_kod = '" & Replace(Trim(bol_kod), "'", " ") & "',bol_ismi = '" & Replace(Trim(bol_ismi), "'", " ") & "' WHERE bol_RECno = " & bol_RECno

            Str = Str & vbCrLf & "SELECT @bol_RECno=" & CStr(bol_RECno) & vbCrLf

        End If

        Return Str

        ' On error the message is shown and the empty string assigned at the start is returned.
        RET_FALSE:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return UploadToServerQuery


    End Function

    Public Sub DownloadSysObjects()
        Call modDatabase.DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Lists the 19 bol_ columns, without bTransfer, for server select, insert and update
    ''' generation. It also builds the column list of the download query.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim FL As New clsFieldList
        With FL
            .Add(New clsFieldL("bol_RECno", "int", bol_RECno, 0, False, 0))
            .Add(New clsFieldL("bol_RECid_DBCno", "int", bol_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("bol_RECid_RECno", "int", bol_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("bol_SpecRECno", "int", bol_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("bol_iptal", "int", bol_iptal, 0, False, 0))
            .Add(New clsFieldL("bol_fileid", "int", bol_fileid, 0, False, 0))
            .Add(New clsFieldL("bol_hidden", "int", bol_hidden, 0, False, 0))
            .Add(New clsFieldL("bol_kilitli", "int", bol_kilitli, 0, False, 0))
            .Add(New clsFieldL("bol_degisti", "int", bol_degisti, 0, False, 0))
            .Add(New clsFieldL("bol_checksum", "int", bol_checksum, 0, False, 0))
            .Add(New clsFieldL("bol_create_user", "int", bol_create_user, 0, False, 0))
            .Add(New clsFieldL("bol_create_date", "datetime", bol_create_date, 0, False, 0))
            .Add(New clsFieldL("bol_lastup_user", "int", bol_lastup_user, 0, False, 0))
            .Add(New clsFieldL("bol_lastup_date", "datetime", bol_lastup_date, 0, False, 0))
            .Add(New clsFieldL("bol_special1", "nvarchar", bol_special1, "", False, 0))
            .Add(New clsFieldL("bol_special2", "nvarchar", bol_special2, "", False, 0))
            .Add(New clsFieldL("bol_special3", "nvarchar", bol_special3, "", False, 0))
            .Add(New clsFieldL("bol_kod", "nvarchar", bol_kod, "", False, 0))
            .Add(New clsFieldL("bol_ismi", "nvarchar", bol_ismi, "", False, 0))
        End With
        Return FL
    End Function

    ''' <summary>
    ''' Lists the same 19 columns with the extra settings handed to AddColumnsFromDefaultFieldList
    ''' after CreateTable_Local builds the table.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim FL As New clsFieldList
        With FL
            .Add(New clsFieldL("bol_RECno", "int", bol_RECno, 0, True, 4))
            .Add(New clsFieldL("bol_RECid_DBCno", "int", bol_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("bol_RECid_RECno", "int", bol_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("bol_SpecRECno", "int", bol_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("bol_iptal", "int", bol_iptal, 0, True, 2))
            .Add(New clsFieldL("bol_fileid", "int", bol_fileid, 0, True, 2))
            .Add(New clsFieldL("bol_hidden", "int", bol_hidden, 0, True, 2))
            .Add(New clsFieldL("bol_kilitli", "int", bol_kilitli, 0, True, 2))
            .Add(New clsFieldL("bol_degisti", "int", bol_degisti, 0, True, 2))
            .Add(New clsFieldL("bol_checksum", "int", bol_checksum, 0, True, 4))
            .Add(New clsFieldL("bol_create_user", "int", bol_create_user, 0, True, 2))
            .Add(New clsFieldL("bol_create_date", "datetime", bol_create_date, 0, True, 16))
            .Add(New clsFieldL("bol_lastup_user", "int", bol_lastup_user, 0, True, 2))
            .Add(New clsFieldL("bol_lastup_date", "datetime", bol_lastup_date, 0, True, 16))
            .Add(New clsFieldL("bol_special1", "nvarchar", bol_special1, "''", True, 4))
            .Add(New clsFieldL("bol_special2", "nvarchar", bol_special2, "''", True, 4))
            .Add(New clsFieldL("bol_special3", "nvarchar", bol_special3, "''", True, 4))
            .Add(New clsFieldL("bol_kod", "nvarchar", bol_kod, "''", True, 25))
            .Add(New clsFieldL("bol_ismi", "nvarchar", bol_ismi, "''", True, 40))
        End With
        Return FL
    End Function

    ''' <summary>
    ''' Copies one server row into the given instance, replacing NULLs with the field defaults.
    ''' Under On Error Resume Next, a column missing from the reader or a failed conversion skips
    ''' only that field, which keeps its previous value.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cCARI_HESAP_BOLGELERI As clsCARI_HESAP_BOLGELERI)
        On Error Resume Next
        With cCARI_HESAP_BOLGELERI
            .bol_RECno = IfDBNull(dr("bol_RECno"), 0)
            .bol_RECid_DBCno = IfDBNull(dr("bol_RECid_DBCno"), 0)
            .bol_RECid_RECno = IfDBNull(dr("bol_RECid_RECno"), 0)
            .bol_SpecRECno = IfDBNull(dr("bol_SpecRECno"), 0)
            .bol_iptal = IfDBNull(dr("bol_iptal"), 0)
            .bol_fileid = IfDBNull(dr("bol_fileid"), 0)
            .bol_hidden = IfDBNull(dr("bol_hidden"), 0)
            .bol_kilitli = IfDBNull(dr("bol_kilitli"), 0)
            .bol_degisti = IfDBNull(dr("bol_degisti"), 0)
            .bol_checksum = IfDBNull(dr("bol_checksum"), 0)
            .bol_create_user = IfDBNull(dr("bol_create_user"), 0)
            .bol_create_date = IfDBNull(dr("bol_create_date"), DateSerial(1900, 1, 1))
            .bol_lastup_user = IfDBNull(dr("bol_lastup_user"), 0)
            .bol_lastup_date = IfDBNull(dr("bol_lastup_date"), DateSerial(1900, 1, 1))
            .bol_special1 = IfDBNull(dr("bol_special1"), "")
            .bol_special2 = IfDBNull(dr("bol_special2"), "")
            .bol_special3 = IfDBNull(dr("bol_special3"), "")
            .bol_kod = IfDBNull(dr("bol_kod"), "")
            .bol_ismi = IfDBNull(dr("bol_ismi"), "")

        End With
    End Sub

End Class
