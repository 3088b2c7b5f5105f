''' <summary>
''' Holds one KASALAR row as public fields and copies it between the local SQL Server Compact
''' database (dbConnCE) and the remote SQL Server (dbConn), with kas_RECno as the row key
''' everywhere. The constructor makes sure the local table exists, building it in CreateTable_Local
''' from the column list stored in sysobjectsce and syscolumnsce. The *_Local methods read and write
''' the local copy. Select_Online, UploadToServer and UploadToServerQuery deal with the server.
''' Download_All_FromServer reads server rows into fresh instances through LoadFrom_SQLDataReader
''' and stores each through Insert_Local or Update_Local. sFilter persists across calls and is
''' appended to, so instances reused for several downloads carry earlier conditions forward.
''' </summary>
Public Class clsKASALAR
    Implements IDisposable


    ''' <summary>
    ''' Key used in every WHERE clause, both local and on the server. A value of 0 means no number
    ''' has been given yet: Insert_Local then assigns MAX+1, and UploadToServer and
    ''' UploadToServerQuery take their insert path.
    ''' </summary>
    Public kas_RECno As Long = 0              '.(int)                                                  
    Public kas_RECid_DBCno As Integer = 0       '.(int)/default:0                                       
    Public kas_RECid_RECno As Long = 0       '.(int)/default:0                                       
    Public kas_SpecRecno As Long = 0         '.(int)/default:0                                       
    Public kas_iptal As Long = 0             '.(int)/default:0                                       
    Public kas_fileid As Integer = 0             '.(int)/default:0                                       
    Public kas_hidden As Long = 0            '.(int)/default:0                                       
    Public kas_kilitli As Long = 0           '.(int)/default:0                                       
    Public kas_degisti As Long = 0           '.(int)/default:0                                       
    Public kas_checksum As Long = 0          '.(int)/default:0                                       
    Public kas_create_user As Integer = 0        '.(int)/default:0                                       
    Public kas_create_date As Date = DateSerial(1900, 1, 1)       '.(datetime)/default:DateSerial(1900,1,1)               
    Public kas_lastup_user As Integer = 0        '.(int)/default:0                                       
    Public kas_lastup_date As Date = DateSerial(1900, 1, 1)       '.(datetime)/default:DateSerial(1900,1,1)               
    Public kas_special1 As String = ""      '.(nvarchar)                                            
    Public kas_special2 As String = ""      '.(nvarchar)                                            
    Public kas_special3 As String = ""      '.(nvarchar)                                            
    ''' <summary>
    ''' Held as Byte, so only values 0 to 255 fit, although the column is written and read as int.
    ''' </summary>
    Public kas_tip As Byte = 0          '.(int)/default:0                                       
    ' 0 NAKIT                                              
    ' 1 BANKA                                              
    Public kas_firma_no As Long = 0          '.(int)/default:0                                       
    Public kas_kod As String = ""          '.(nvarchar)                                            
    Public kas_isim As String = ""          '.(nvarchar)                                            
    Public kas_muh_kod As String = ""          '.(nvarchar)                                            
    ''' <summary>
    ''' Byte as well, with the same 0 to 255 range as kas_tip.
    ''' </summary>
    Public kas_doviz_cinsi As Byte = 0          '.(int)/default:0                                       
    Public kas_bankakodu As String = ""          '.(nvarchar)                                            
    Public kas_nakakincelenmesi As Long = 0          '.(int)/default:0                                       
    ''' <summary>
    ''' Local-only column that CreateTable_Local appends with default 0. Insert_Local and
    ''' Update_Local write it and Select_Local reads it. It is absent from LoadFieldList, so it is
    ''' never sent to or read from the server.
    ''' </summary>
    Public bTransfer As Long                    ' default:0
    ''' <summary>
    ''' Set to "KASALAR" by the constructor. Many queries below hard-code KASALAR instead, so the
    ''' two must agree.
    ''' </summary>
    Private pTABLENAME As String
    ''' <summary>
    ''' SQL fragment appended right after "WHERE 1=1" by Download_All_FromServer. Each call can
    ''' append more, and only the constructor resets it. Fragments must therefore begin with AND.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Only resets fields and releases no resources. Assigning Nothing to a value-type field gives
    ''' its default (0, or 1/1/0001 for Date), and string fields become Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        kas_RECno = Nothing
        kas_RECid_DBCno = Nothing
        kas_RECid_RECno = Nothing
        kas_SpecRecno = Nothing
        kas_iptal = Nothing
        kas_fileid = Nothing
        kas_hidden = Nothing
        kas_kilitli = Nothing
        kas_degisti = Nothing
        kas_checksum = Nothing
        kas_create_user = Nothing
        kas_create_date = Nothing
        kas_lastup_user = Nothing
        kas_lastup_date = Nothing
        kas_special1 = Nothing
        kas_special2 = Nothing
        kas_special3 = Nothing
        kas_tip = Nothing
        kas_firma_no = Nothing
        kas_kod = Nothing
        kas_isim = Nothing
        kas_muh_kod = Nothing
        kas_doviz_cinsi = Nothing
        kas_bankakodu = Nothing
        kas_nakakincelenmesi = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub


    ''' <summary>
    ''' Returns True when the CREATE TABLE and the default-column step both finish. Any error jumps
    ''' to hata and returns False.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean

        On Error GoTo hata


        Dim _columns As New ArrayList
        Dim _cmd As New SqlServerCe.SqlCeCommand
        Dim _dr As SqlServerCe.SqlCeDataReader

        'Get the syscolumns from object table
        With _cmd
            .Connection = dbConnCE

            ' If no row matches, ExecuteScalar yields Nothing, which CType turns into 0 before the
            ' syscolumnsce lookup.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            Dim _id As Long = CType(_cmd.ExecuteScalar, Long)

            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & _id
            _dr = .ExecuteReader

            ' Each metadata row becomes one clsSyscolumns with name, xtype and length. Reader
            ' order decides the column order of the new table.
            While _dr.Read
                Dim _newSysColumn As New clsSyscolumns()
                _newSysColumn.columnName = _dr("name")
                _newSysColumn.xtype = _dr("xtype")
                _newSysColumn.length = _dr("length")

                _columns.Add(_newSysColumn)
            End While
            _dr.Close()
            _dr.Dispose()

            'Create all columns in Microsoft Sql Local Server Database
            .CommandText = "CREATE TABLE " & pTABLENAME & "("

            ' MID is a local identity key placed ahead of the metadata columns. Records are still
            ' matched by kas_RECno, never by MID.
            .CommandText += "MID int IDENTITY(1, 1) PRIMARY KEY,"

            For i As Integer = 0 To _columns.Count - 1
                Dim _columnInfo As clsSyscolumns = _columns(i)

                ' Only columns that GetADOTypeCE maps to NVARCHAR get a length suffix, and every
                ' column is nullable. A metadata row named kas_kod that maps to nvarchar with
                ' length 25 adds "kas_kod nvarchar(25) NULL,".
                .CommandText += _columnInfo.columnName & " " & GetADOTypeCE(_columnInfo.xtype)
                If UCase(GetADOTypeCE(_columnInfo.xtype)) = "NVARCHAR" Then
                    .CommandText += "(" & _columnInfo.length & ")"
                End If
                .CommandText += " NULL,"
            Next
            ' Closing with bTransfer absorbs the trailing comma left by the loop. With an empty
            ' metadata list the statement is "CREATE TABLE KASALAR(MID int IDENTITY(1, 1) PRIMARY
            ' KEY,bTransfer int DEFAULT 0 NULL)".
            .CommandText += "bTransfer int DEFAULT 0 NULL)"

            'Create Table With Query
            .Connection = dbConnCE
            ' The table must exist before AddColumnsFromDefaultFieldList runs, because that call
            ' receives the metadata list together with the column list DefaultFieldList returns.
            .ExecuteNonQuery()
        End With

        'Add Record Table Default Columns To manage which file has been modified ====
        Call AddColumnsFromDefaultFieldList(pTABLENAME, _columns, DefaultFieldList)

        Return True

hata:
        ' The reader can still be open here if the failure happened while the metadata rows were
        ' being read.
        If Not _dr Is Nothing Then _dr.Close()
        Return False
    End Function
    ''' <summary>
    ''' Writes the current fields as a new local row and returns True. The hata path ends without a
    ''' Return, so the Boolean default False comes back.
    ''' </summary>
    Public Function Insert_Local() As Boolean

        Dim _dr As SqlServerCe.SqlCeDataReader

        On Error GoTo hata

        Dim _returnValue As Boolean = False

        Dim _fieldList As New clsFieldList
        Dim _cmd As New SqlServerCe.SqlCeCommand

        ' An unnumbered record gets the local maximum plus one. With a maximum of 41 it becomes
        ' 42; on an empty table MAXID is NULL, the field stays 0 and becomes 1.
        If Me.kas_RECno = 0 Then

            _cmd.Connection = dbConnCE
            _cmd.CommandText = "SELECT MAX(kas_RECno) as MAXID FROM KASALAR WHERE 1=1 "
            _dr = _cmd.ExecuteReader
            If _dr.Read Then
                If Not IsDBNull(_dr("MAXID")) Then Me.kas_RECno = _dr("MAXID")
            End If
            _dr.Close()
            _dr.Dispose()
            Me.kas_RECno = Me.kas_RECno + 1

        End If


        ' The values come straight from the fields, so bTransfer and the server-side kas_RECno of
        ' a downloaded record are stored unchanged. GenerateInsertQuery builds the statement from
        ' this list.
        With _fieldList
            .Add(New clsFieldL("kas_RECno", "int", Me.kas_RECno, "0", True, 0))
            .Add(New clsFieldL("kas_RECid_DBCno", "int", Me.kas_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("kas_RECid_RECno", "int", Me.kas_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("kas_SpecRecno", "int", Me.kas_SpecRecno, "0", True, 0))
            .Add(New clsFieldL("kas_iptal", "int", Me.kas_iptal, "0", True, 0))
            .Add(New clsFieldL("kas_fileid", "int", Me.kas_fileid, "0", True, 0))
            .Add(New clsFieldL("kas_hidden", "int", Me.kas_hidden, "0", True, 0))
            .Add(New clsFieldL("kas_kilitli", "int", Me.kas_kilitli, "0", True, 0))
            .Add(New clsFieldL("kas_degisti", "int", Me.kas_degisti, "0", True, 0))
            .Add(New clsFieldL("kas_checksum", "int", Me.kas_checksum, "0", True, 0))
            .Add(New clsFieldL("kas_create_user", "int", Me.kas_create_user, "0", True, 0))
            .Add(New clsFieldL("kas_create_date", "datetime", Me.kas_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("kas_lastup_user", "int", Me.kas_lastup_user, "0", True, 0))
            .Add(New clsFieldL("kas_lastup_date", "datetime", Me.kas_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("kas_special1", "nvarchar", Me.kas_special1, "", True, 0))
            .Add(New clsFieldL("kas_special2", "nvarchar", Me.kas_special2, "", True, 0))
            .Add(New clsFieldL("kas_special3", "nvarchar", Me.kas_special3, "", True, 0))
            .Add(New clsFieldL("kas_tip", "int", Me.kas_tip, "0", True, 0))
            .Add(New clsFieldL("kas_firma_no", "int", Me.kas_firma_no, "0", True, 0))
            .Add(New clsFieldL("kas_kod", "nvarchar", Me.kas_kod, "", True, 0))
            .Add(New clsFieldL("kas_isim", "nvarchar", Me.kas_isim, "", True, 0))
            .Add(New clsFieldL("kas_muh_kod", "nvarchar", Me.kas_muh_kod, "", True, 0))
            .Add(New clsFieldL("kas_doviz_cinsi", "int", Me.kas_doviz_cinsi, "0", True, 0))
            .Add(New clsFieldL("kas_bankakodu", "nvarchar", Me.kas_bankakodu, "", True, 0))
            .Add(New clsFieldL("kas_nakakincelenmesi", "int", Me.kas_nakakincelenmesi, "0", True, 0))
            .Add(New clsFieldL("bTransfer", "int", Me.bTransfer, "0", True, 0))
        End With

        Dim _sql As String = GenerateInsertQuery(pTABLENAME, _fieldList)
        ' An empty statement from GenerateInsertQuery is treated as a failure and returns False.
        If _sql = String.Empty Then GoTo hata

        With _cmd
            .CommandText = _sql
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

hata:
        ' Reached only on failure, so the function returns False.
        If Not _dr Is Nothing Then _dr.Close()
    End Function
    ''' <summary>
    ''' Overwrites every column of the local row whose kas_RECno matches. With no error handler,
    ''' exceptions reach the caller. Otherwise it returns True even when no row matched, because the
    ''' affected-row count is ignored.
    ''' </summary>
    Public Function Update_Local() As Boolean

        Dim _returnValue As Boolean = False

        Dim _cmd As New SqlServerCe.SqlCeCommand

        With _cmd
            .Connection = dbConnCE
            ' Each text value is trimmed and has its single quotes replaced by spaces so the
            ' literal stays closed, for example a'b is stored as "a b". Dates go through
            ' SQLDateTime.
            .CommandText = "UPDATE KASALAR SET " & _
            "kas_RECno = " & Me.kas_RECno & "," & _
            "kas_RECid_DBCno = " & Me.kas_RECid_DBCno & "," & _
            "kas_RECid_RECno = " & Me.kas_RECid_RECno & "," & _
            "kas_SpecRecno = " & Me.kas_SpecRecno & "," & _
            "kas_iptal = " & Me.kas_iptal & "," & _
            "kas_fileid = " & Me.kas_fileid & "," & _
            "kas_hidden = " & Me.kas_hidden & "," & _
            "kas_kilitli = " & Me.kas_kilitli & "," & _
            "kas_degisti = " & Me.kas_degisti & "," & _
            "kas_checksum = " & Me.kas_checksum & "," & _
            "kas_create_user = " & Me.kas_create_user & "," & _
            "kas_create_date = " & SQLDateTime(Me.kas_create_date) & "," & _
            "kas_lastup_user = " & Me.kas_lastup_user & "," & _
            "kas_lastup_date = " & SQLDateTime(Me.kas_lastup_date) & "," & _
            "kas_special1 = '" & Replace(Trim$(Me.kas_special1), "'", " ") & "'," & _
            "kas_special2 = '" & Replace(Trim$(Me.kas_special2), "'", " ") & "'," & _
            "kas_special3 = '" & Replace(Trim$(Me.kas_special3), "'", " ") & "'," & _
            "kas_tip = " & Me.kas_tip & "," & _
            "kas_firma_no = " & Me.kas_firma_no & "," & _
            "kas_kod = '" & Replace(Trim$(Me.kas_kod), "'", " ") & "'," & _
            "kas_isim = '" & Replace(Trim$(Me.kas_isim), "'", " ") & "'," & _
            "kas_muh_kod = '" & Replace(Trim$(Me.kas_muh_kod), "'", " ") & "'," & _
            "kas_doviz_cinsi = " & Me.kas_doviz_cinsi & "," & _
            "kas_bankakodu = '" & Replace(Trim$(Me.kas_bankakodu), "'", " ") & "'," & _
            "kas_nakakincelenmesi = " & Me.kas_nakakincelenmesi & " " & _
            ",bTransfer = " & Me.bTransfer & _
            " WHERE kas_RECno = " & Me.kas_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With

        _returnValue = True

        Return _returnValue

    End Function
    ''' <summary>
    ''' Deletes the local row with this kas_RECno and has no error handling. With kas_RECno 0 it
    ''' removes any rows stored with 0.
    ''' </summary>
    Public Sub Delete_Local()

        Dim _cmd As New SqlServerCe.SqlCeCommand

        With _cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM KASALAR WHERE kas_RECno = " & Me.kas_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is closed. When no row matches it still returns
    ''' True and leaves every field as it was.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim _returnValue As Boolean = False
        Dim _cmd As New SqlServerCe.SqlCeCommand
        Dim _dr As SqlServerCe.SqlCeDataReader

        If dbConnCE.State <> ConnectionState.Open Then Return _returnValue

        With _cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM KASALAR WHERE kas_RECno = " & Me.kas_RECno

            _dr = .ExecuteReader
        End With

        If _dr.Read Then
            ' IfDBNull substitutes the field's declared default for a NULL column.
            Me.kas_RECno = IfDBNull(_dr("kas_RECno"), 0)
            Me.kas_RECid_DBCno = IfDBNull(_dr("kas_RECid_DBCno"), 0)
            Me.kas_RECid_RECno = IfDBNull(_dr("kas_RECid_RECno"), 0)
            Me.kas_SpecRecno = IfDBNull(_dr("kas_SpecRecno"), 0)
            Me.kas_iptal = IfDBNull(_dr("kas_iptal"), 0)
            Me.kas_fileid = IfDBNull(_dr("kas_fileid"), 0)
            Me.kas_hidden = IfDBNull(_dr("kas_hidden"), 0)
            Me.kas_kilitli = IfDBNull(_dr("kas_kilitli"), 0)
            Me.kas_degisti = IfDBNull(_dr("kas_degisti"), 0)
            Me.kas_checksum = IfDBNull(_dr("kas_checksum"), 0)
            Me.kas_create_user = IfDBNull(_dr("kas_create_user"), 0)
            Me.kas_create_date = IfDBNull(_dr("kas_create_date"), DateSerial(1900, 1, 1))
            Me.kas_lastup_user = IfDBNull(_dr("kas_lastup_user"), 0)
            Me.kas_lastup_date = IfDBNull(_dr("kas_lastup_date"), DateSerial(1900, 1, 1))
            Me.kas_special1 = IfDBNull(_dr("kas_special1"), "")
            Me.kas_special2 = IfDBNull(_dr("kas_special2"), "")
            Me.kas_special3 = IfDBNull(_dr("kas_special3"), "")
            Me.kas_tip = IfDBNull(_dr("kas_tip"), 0)
            Me.kas_firma_no = IfDBNull(_dr("kas_firma_no"), 0)
            Me.kas_kod = IfDBNull(_dr("kas_kod"), "")
            Me.kas_isim = IfDBNull(_dr("kas_isim"), "")
            Me.kas_muh_kod = IfDBNull(_dr("kas_muh_kod"), "")
            Me.kas_doviz_cinsi = IfDBNull(_dr("kas_doviz_cinsi"), 0)
            Me.kas_bankakodu = IfDBNull(_dr("kas_bankakodu"), "")
            Me.kas_nakakincelenmesi = IfDBNull(_dr("kas_nakakincelenmesi"), 0)
            ' bTransfer is filled only here, because LoadFrom_SQLDataReader reads server rows that
            ' lack this column.
            Me.bTransfer = _dr("bTransfer")
        End If

        _dr.Close()
        _dr.Dispose()

        _cmd.Dispose()

        _returnValue = True

        Return _returnValue

    End Function
    ''' <summary>
    ''' Fills this object from the server row with the same kas_RECno. _localTransaction is True
    ''' when dbConn was already open; in that case the connection is left open for the caller,
    ''' otherwise it is opened here and closed by StopDBConn.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo hata

        Dim _cmd As New SqlClient.SqlCommand
        Dim _localTransaction As Boolean
        Dim _dr As SqlClient.SqlDataReader

        Dim _returnValue As Boolean = False

        Dim _fieldList As New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            _localTransaction = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return _returnValue
            End If
        Else
            _localTransaction = True
        End If

        ' LoadFieldList supplies the server column set, which does not include bTransfer.
        _fieldList = LoadFieldList()

        With _cmd
            .CommandText = GenerateSelectQuery(pTABLENAME, _fieldList) & "WHERE kas_RECno = " & Me.kas_RECno
            .Connection = dbConn
            _dr = .ExecuteReader()
        End With

        ' Each row overwrites the fields, so the last row wins. No row leaves the fields
        ' unchanged.
        While _dr.Read
            LoadFrom_SQLDataReader(_dr, Me)
        End While
        _dr.Close()

        _returnValue = True

        If Not _localTransaction Then Call StopDBConn()
        Return _returnValue
' Closes the reader, and the connection if this call opened it, then returns False.
hata:
        If Not IsNothing(_dr) Then _dr.Close()
        If Not _localTransaction Then Call StopDBConn()
        Return _returnValue
    End Function

    ''' <summary>
    ''' Inserts or updates this record on the server inside the caller's transaction and leaves
    ''' committing to the caller. trans must belong to dbConn, because a SqlCommand needs a
    ''' transaction from its own connection when one is pending. Errors show a message box and
    ''' return False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo hata

        Dim _returnValue As Boolean = False

        Dim _cmd As New SqlClient.SqlCommand
        Dim _localTransaction As Boolean
        Dim _sql As String
        Dim _dr As SqlClient.SqlDataReader
        Dim _new As Boolean

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return _returnValue
        End If

        If dbConn.State <> ConnectionState.Open Then
            _localTransaction = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return _returnValue
            End If
        Else
            _localTransaction = True
        End If

        _cmd.Connection = dbConn
        _cmd.Transaction = trans


        'If server does not have this rec, insert else update
        _new = True

        ' The insert-or-update choice rests only on whether kas_RECno is 0. The server is never
        ' queried for an existing row.
        If kas_RECno = 0 Then
            _new = True
        Else
            _new = False
        End If

        If _new = True Then
            ' GenerateInsertQueryOnline receives the "kas_" prefix along with the field list.
            _sql = GenerateInsertQueryOnline(pTABLENAME, "kas_", LoadFieldList)
            If _sql = String.Empty Then GoTo hata

            _cmd.CommandText = _sql
            _cmd.ExecuteNonQuery()

            ' @@IDENTITY holds the last identity value generated on this connection, which the
            ' statement treats as the new row's kas_RECno. It copies that value into
            ' kas_RECid_RECno on the server.
            _cmd.CommandText = "UPDATE KASALAR SET kas_RECid_RECno=kas_RECno WHERE kas_RECno=@@IDENTITY"
            _cmd.ExecuteNonQuery()

            ' Writes the new number back into kas_RECno so later uploads take the update path. If
            ' the server assigns 105, kas_RECno becomes 105, while this object's kas_RECid_RECno
            ' keeps its old value.
            _cmd.CommandText = "select @@IDENTITY as RECid"
            _dr = _cmd.ExecuteReader
            If _dr.Read Then
                kas_RECno = _dr("RECid")
            End If
            _dr.Close()
        Else
            _sql = GenerateUpdateQueryOnline(pTABLENAME, "kas_", LoadFieldList)
            If _sql = String.Empty Then GoTo hata

            With _cmd
                ' The update matches the server row by kas_RECno.
                .CommandText = _sql & " WHERE kas_RECno = " & Me.kas_RECno
                .ExecuteNonQuery()
            End With
        End If


        ' Only closes the connection if this call opened it. The transaction itself is neither
        ' committed nor rolled back here.
        If Not _localTransaction Then Call StopDBConn()
        Return True

' Shows the error number and text, closes the reader, and returns False.
hata:
        _returnValue = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(_dr) Then _dr.Close()
        If Not _localTransaction Then Call StopDBConn()

        Return _returnValue

    End Function


    ''' <summary>
    ''' Supports three modes. With bOnlyModified False and the second flag False, it empties the
    ''' local table and inserts every server row. With the second flag True, it inserts only server
    ''' rows above the local maximum kas_RECno. With bOnlyModified True, it fetches rows changed on
    ''' or after the local maximum kas_lastup_date and inserts or updates each one. Returns True
    ''' when the loop ends, including after cancellation.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean


        On Error GoTo hata

        Dim _cmd As New SqlClient.SqlCommand
        Dim _cmdCE As New SqlServerCe.SqlCeCommand
        Dim _cmdCE1 As New SqlServerCe.SqlCeCommand
        Dim _dr As SqlClient.SqlDataReader
        Dim _drCE As SqlServerCe.SqlCeDataReader
        Dim _drCE1 As SqlServerCe.SqlCeDataReader
        Dim _fieldList As New clsFieldList
        Dim _localTransaction As Boolean
        Dim _obj As clsKASALAR
        Dim _new As Boolean

        Dim _returnValue As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            _localTransaction = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return _returnValue
            End If
        Else
            _localTransaction = True
        End If


        '@ -------------------------------------------------------------------------------------------------------
        '@ Delete all data from local database then download all data from server
        '@ This will simply clear local database then download everything from server
        '@ --------------------------------------------------------------------------------------------------------

        If bOnlyModified = False Then
            ' Full-download path, which either clears the table or sets a resume point.
            With _cmdCE
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' The local table is emptied before the server is read, so a later failure
                    ' leaves it empty or partly filled.
                    .CommandText = "DELETE FROM KASALAR"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(kas_RECno) as MAX_RECno FROM KASALAR WHERE 1=1 "
                    _drCE = .ExecuteReader
                    If _drCE.Read Then
                        ' With a local maximum of 250, sFilter gains "AND kas_RECno > 250". An
                        ' empty table gives NULL, which becomes "> 0", so sFilter is no longer
                        ' empty in this mode.
                        sFilter = sFilter & "AND kas_RECno > " & IfDBNull(_drCE("MAX_RECno"), 0)
                    End If
                    _drCE.Close()
                    _drCE.Dispose()
                End If
                _cmdCE.Dispose()
            End With
        Else
            With _cmdCE

                .Connection = dbConnCE
                ' The local maximum is itself limited by any existing sFilter. If the table has no
                ' dates, sFilter stays as it was, and when that is empty every row takes the
                ' direct-insert branch.
                .CommandText = "SELECT MAX(kas_lastup_date) as MAX_EditDate FROM KASALAR WHERE 1=1 " & sFilter
                _drCE = .ExecuteReader
                If _drCE.Read Then
                    If IsDBNull(_drCE("MAX_EditDate")) = False Then
                        ' The comparison uses >= so rows stamped with exactly the latest local
                        ' date are fetched again; they already exist locally and so take the
                        ' update path.
                        sFilter = sFilter & " AND kas_lastup_date>=" & SQLDateTime(_drCE("MAX_EditDate")) & " "
                    End If
                End If
                _drCE.Close()
                _drCE.Dispose()
                _cmdCE.Dispose()
            End With
        End If



        With _cmd
            .Connection = dbConn
            ' The count uses the same sFilter as the row query, so glb_ProsesMaxRecord matches the
            ' number of loop iterations. NOLOCK reads without taking shared locks.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM KASALAR WITH (NOLOCK) WHERE 1=1 " & sFilter
            _dr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If _dr.Read Then
                glb_ProsesMaxRecord = IfDBNull(_dr("ToplamKayit"), 0)
            End If
            _dr.Close()
        End With

        _fieldList = LoadFieldList()

        With _cmd
            ' Modified mode sorts by date and then number; the other modes sort by kas_RECno.
            .CommandText = GenerateSelectQuery(pTABLENAME, _fieldList) & " WHERE 1 = 1 " & sFilter
            If bOnlyModified = True Then
                .CommandText = .CommandText & "  ORDER BY kas_lastup_date,kas_RECno "
            Else
                'SIRALAMA KRITIK RELASYONLARDA (YANI ANA KAYITTAN ONCE FIS KAYDININ GELME OLASILIGI VAR)   
                .CommandText = .CommandText & " ORDER BY kas_RECno "
            End If

            _dr = .ExecuteReader()
        End With

        While _dr.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Passing True skips the constructor's INFORMATION_SCHEMA query and table creation for
            ' every downloaded row.
            _obj = New clsKASALAR(True, False)
            LoadFrom_SQLDataReader(_dr, _obj)

            'If Table is empty, insert what ever comes from server
            'if no modified date defined download *ALL* from server
            'if date defined but kaldigi yerden tamamla secili ise
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                ' With an empty sFilter, or in resume mode where every row is above the local
                ' maximum, the row is inserted without an existence check. The nonzero kas_RECno
                ' from the server is kept by Insert_Local.
                _obj.Insert_Local()
                GoTo sonra
            End If

            'Does this records exist on local table, look with rec_no
            _new = True
            ' In every other case the row is looked up locally by kas_RECno, using a new command
            ' for each row.
            _cmdCE1 = New SqlServerCe.SqlCeCommand
            With _cmdCE1
                .Connection = dbConnCE
                .CommandText = "SELECT kas_RECno FROM KASALAR WHERE kas_RECno=" & _obj.kas_RECno

                _drCE1 = .ExecuteReader
                If _drCE1.Read Then
                    _new = False
                End If
                _drCE1.Close()
                _drCE1.Dispose()
                .Dispose()
            End With

            ' Both paths write bTransfer from _obj, which LoadFrom_SQLDataReader never sets, so
            ' downloaded rows end with bTransfer 0.
            If _new Then
                _obj.Insert_Local()
            Else
                _obj.Update_Local()
            End If
sonra:
            ' DoEvents lets the UI repaint and lets a cancel handler set glb_ProsesCanceled. Rows
            ' already written stay when the loop stops.
            Application.DoEvents()
            If glb_ProsesCanceled Then Exit While
        End While

        _dr.Close()

        _returnValue = True

        If Not _localTransaction Then Call StopDBConn()
        Return _returnValue

' Closes whichever readers were opened and returns False. Local rows written before the failure
' are kept.
hata:
        If Not IsNothing(_dr) Then
            _dr.Close()
        End If

        If Not IsNothing(_drCE1) Then
            _drCE1.Close()
        End If

        If Not IsNothing(_drCE) Then
            _drCE.Close()
        End If

        If Not _localTransaction Then Call StopDBConn()

        Return _returnValue

    End Function

    ''' <summary>
    ''' Drops the local KASALAR table if INFORMATION_SCHEMA lists it. Returns quietly when the local
    ''' connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub


        Dim _foundLocal As Boolean
        Dim _cmdCE As New SqlServerCe.SqlCeCommand
        Dim _drCE As SqlServerCe.SqlCeDataReader

        _foundLocal = False

        With _cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='KASALAR'"
            _drCE = .ExecuteReader
            If (_drCE.Read) Then
                _foundLocal = True
            End If
            _drCE.Close()
            _drCE.Dispose()
            .Dispose()
            If _foundLocal Then

                _cmdCE = New SqlServerCe.SqlCeCommand
                With _cmdCE
                    .Connection = dbConnCE
                    .CommandText = "DROP TABLE KASALAR"
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If
        End With
    End Sub


    ''' <summary>
    ''' Sets the table name and an empty sFilter before anything else, so even a bNoControl instance
    ''' can run queries. The remaining steps need an open local connection.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)

        pTABLENAME = "KASALAR"
        sFilter = ""

        '@ --------------------------------------------------------------------------------------------------------
        'Bu kod parçacigi tabloyu olusturmak(FF - Create table for the first time if it does not exist) icin kullaniliyor
        'Skip part below if bNoControl is true, this is used in table create new call
        'Purpose of this is to prevent loop calling between new and createtable and downloadsysobjects
        '@ --------------------------------------------------------------------------------------------------------

        If bNoControl Then Exit Sub
        ' With the local connection closed, the table is neither checked nor created.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub


        Dim _foundLocal As Boolean
        Dim _cmdCE As New SqlServerCe.SqlCeCommand
        Dim _drCE As SqlServerCe.SqlCeDataReader

        '@ --------------------------------------------------------------------------------------------------------
        '     create table if it is not available
        '@ --------------------------------------------------------------------------------------------------------
        _foundLocal = False

        With _cmdCE
            .Connection = dbConnCE
            ' A returned row means the table already exists locally.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            _drCE = .ExecuteReader
            If (_drCE.Read) Then
                _foundLocal = True
            End If
            _drCE.Close()
            _drCE.Dispose()
            .Dispose()
        End With

        'If Requested, download system objects
        If bDownloadSysObjects Then Call DownloadSysObjects()


        'Create table if it is not found
        If _foundLocal = False Then
            ' CreateTable_Local reads the column list from sysobjectsce and syscolumnsce, so the
            ' optional DownloadSysObjects call above runs first. Its result is ignored.
            Call CreateTable_Local()
        End If

    End Sub
    Public Function UploadToServerQuery() As String

        On Error GoTo hata

        Dim _sql As String

        Dim _returnValue As String = ""

        If Me.kas_RECno = 0 Then
            ' kas_RECno is left out so the server assigns it. Both user columns take glb_User_no,
            ' and kas_lastup_date takes the server's GETDATE().
            _sql = "INSERT INTO KASALAR " & _
            "(kas_RECid_DBCno,kas_RECid_RECno,kas_SpecRecno,kas_iptal,kas_fileid,kas_hidden,kas_kilitli, " & _
            "kas_degisti,kas_checksum,kas_create_user,kas_create_date,kas_lastup_user,kas_lastup_date,kas_special1, " & _
            "kas_special2,kas_special3,kas_tip,kas_firma_no,kas_kod,kas_isim,kas_muh_kod, " & _
            "kas_doviz_cinsi,kas_bankakodu,kas_nakakincelenmesi) VALUES (" & _
            Me.kas_RECid_DBCno & "," & _
            Me.kas_RECid_RECno & "," & _
            Me.kas_SpecRecno & "," & _
            Me.kas_iptal & "," & _
            Me.kas_fileid & "," & _
            Me.kas_hidden & "," & _
            Me.kas_kilitli & "," & _
            Me.kas_degisti & "," & _
            Me.kas_checksum & "," & _
            glb_User_no & ", " & _
            SQLDateTime(Me.kas_create_date) & "," & _
            glb_User_no & "," & _
            "GETDATE(),'" & _
            Replace(Trim$(Me.kas_special1), "'", " ") & "','" & _
            Replace(Trim$(Me.kas_special2), "'", " ") & "','" & _
            Replace(Trim$(Me.kas_special3), "'", " ") & "'," & _
            Me.kas_tip & "," & _
            Me.kas_firma_no & ",'" & _
            Replace(Trim$(Me.kas_kod), "'", " ") & "','" & _
            Replace(Trim$(Me.kas_isim), "'", " ") & "', '" & _
            Replace(Trim$(Me.kas_muh_kod), "'", " ") & "'," & _
            Me.kas_doviz_cinsi & ",'" & _
            Replace(Trim$(Me.kas_bankakodu), "'", " ") & "'," & _
            Me.kas_nakakincelenmesi & " )" & vbCrLf

            ' The implicit return variable starts as Nothing, which concatenates as an empty
            ' string.
            UploadToServerQuery = UploadToServerQuery & _sql

            UploadToServerQuery = UploadToServerQuery & "UPDATE KASALAR SET kas_RECid_RECno=kas_RECno WHERE kas_RECno=@@IDENTITY" & vbCrLf
            ' Puts the new identity into the batch variable so the caller can read the assigned
            ' number.
            UploadToServerQuery = UploadToServerQuery & "SELECT @kas_RECno=@@IDENTITY" & vbCrLf

        Else

            ' kas_create_date is not written, so the server keeps the original creation date.
            ' kas_lastup_date is set to GETDATE() rather than to the field.
            _sql = "UPDATE KASALAR SET " & _
            "kas_RECid_DBCno = " & Me.kas_RECid_DBCno & "," & _
            "kas_RECid_RECno = " & Me.kas_RECid_RECno & "," & _
            "kas_SpecRecno = " & Me.kas_SpecRecno & "," & _
            "kas_iptal = " & Me.kas_iptal & "," & _
            "kas_fileid = " & Me.kas_fileid & "," & _
            "kas_hidden = " & Me.kas_hidden & "," & _
            "kas_kilitli = " & Me.kas_kilitli & "," & _
            "kas_degisti = " & Me.kas_degisti & "," & _
            "kas_checksum = " & Me.kas_checksum & "," & _
            "kas_create_user = " & Me.kas_create_user & "," & _
            "kas_lastup_user = " & Me.kas_lastup_user & "," & _
            "kas_lastup_date = GETDATE()," & _
            "kas_special1 = '" & Replace(Trim$(Me.kas_special1), "'", " ") & "'," & _
            "kas_special2 = '" & Replace(Trim$(Me.kas_special2), "'", " ") & "'," & _
            "kas_special3 = '" & Replace(Trim$(Me.kas_special3), "'", " ") & "'," & _
            "kas_tip = " & Me.kas_tip & "," & _
            "kas_firma_no = " & Me.kas_firma_no & "," & _
            "kas_kod = '" & Replace(Trim$(Me.kas_kod), "'", " ") & "'," & _
            "kas_isim = '" & Replace(Trim$(Me.kas_isim), "'", " ") & "'," & _
            "kas_muh_kod = '" & Replace(Trim$(Me.kas_muh_kod), "'", " ") & "'," & _
            "kas_doviz_cinsi = " & Me.kas_doviz_cinsi & "," & _
            "kas_bankakodu = '" & Replace(Trim$(Me.kas_bankakodu), "'", " ") & "'," & _
            "kas_nakakincelenmesi = " & Me.kas_nakakincelenmesi & _
            " WHERE kas_RECno = " & Me.kas_RECno

            UploadToServerQuery = _sql & vbCrLf
            ' The update path also sets @kas_RECno, here to the current number, so the caller
            ' reads the same variable either way.
            UploadToServerQuery = UploadToServerQuery & "SELECT @kas_RECno=" & Me.kas_RECno & vbCrLf

        End If

        ' Returns the text built in the implicit return variable.
        Exit Function

hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

        Return _returnValue

    End Function

    ''' <summary>
    ''' Passes this class's table name to DownloadSysObjs.
    ''' </summary>
    Public Sub DownloadSysObjects()
        Call DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Lists the 25 columns exchanged with the server, without bTransfer. Select_Online,
    ''' UploadToServer and Download_All_FromServer build their queries from it.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList

        Dim _returnValue As New clsFieldList

        With _returnValue
            .Add(New clsFieldL("kas_RECno", "int", Me.kas_RECno, 0, False, 0))
            .Add(New clsFieldL("kas_RECid_DBCno", "int", Me.kas_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("kas_RECid_RECno", "int", Me.kas_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("kas_SpecRecno", "int", Me.kas_SpecRecno, 0, False, 0))
            .Add(New clsFieldL("kas_iptal", "int", Me.kas_iptal, 0, False, 0))
            .Add(New clsFieldL("kas_fileid", "int", Me.kas_fileid, 0, False, 0))
            .Add(New clsFieldL("kas_hidden", "int", Me.kas_hidden, 0, False, 0))
            .Add(New clsFieldL("kas_kilitli", "int", Me.kas_kilitli, 0, False, 0))
            .Add(New clsFieldL("kas_degisti", "int", Me.kas_degisti, 0, False, 0))
            .Add(New clsFieldL("kas_checksum", "int", Me.kas_checksum, 0, False, 0))
            .Add(New clsFieldL("kas_create_user", "int", Me.kas_create_user, 0, False, 0))
            .Add(New clsFieldL("kas_create_date", "datetime", Me.kas_create_date, 0, False, 0))
            .Add(New clsFieldL("kas_lastup_user", "int", Me.kas_lastup_user, 0, False, 0))
            .Add(New clsFieldL("kas_lastup_date", "datetime", Me.kas_lastup_date, 0, False, 0))
            .Add(New clsFieldL("kas_special1", "nvarchar", Me.kas_special1, "", False, 0))
            .Add(New clsFieldL("kas_special2", "nvarchar", Me.kas_special2, "", False, 0))
            .Add(New clsFieldL("kas_special3", "nvarchar", Me.kas_special3, "", False, 0))
            .Add(New clsFieldL("kas_tip", "int", Me.kas_tip, 0, False, 0))
            .Add(New clsFieldL("kas_firma_no", "int", Me.kas_firma_no, 0, False, 0))
            .Add(New clsFieldL("kas_kod", "nvarchar", Me.kas_kod, "", False, 0))
            .Add(New clsFieldL("kas_isim", "nvarchar", Me.kas_isim, "", False, 0))
            .Add(New clsFieldL("kas_muh_kod", "nvarchar", Me.kas_muh_kod, "", False, 0))
            .Add(New clsFieldL("kas_doviz_cinsi", "int", Me.kas_doviz_cinsi, 0, False, 0))
            .Add(New clsFieldL("kas_bankakodu", "nvarchar", Me.kas_bankakodu, "", False, 0))
            .Add(New clsFieldL("kas_nakakincelenmesi", "int", Me.kas_nakakincelenmesi, 0, False, 0))
        End With

        Return _returnValue

    End Function

    'This fieldlist will be used only to create local table, local table will have these extra columns to define statics
    Private Function DefaultFieldList() As clsFieldList

        Dim _returnValue As New clsFieldList

        With _returnValue
            .Add(New clsFieldL("kas_RECno", "int", Me.kas_RECno, 0, True, 4))
            .Add(New clsFieldL("kas_RECid_DBCno", "int", Me.kas_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("kas_RECid_RECno", "int", Me.kas_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("kas_SpecRecno", "int", Me.kas_SpecRecno, 0, True, 4))
            .Add(New clsFieldL("kas_iptal", "int", Me.kas_iptal, 0, True, 2))
            .Add(New clsFieldL("kas_fileid", "int", Me.kas_fileid, 0, True, 2))
            .Add(New clsFieldL("kas_hidden", "int", Me.kas_hidden, 0, True, 2))
            .Add(New clsFieldL("kas_kilitli", "int", Me.kas_kilitli, 0, True, 2))
            .Add(New clsFieldL("kas_degisti", "int", Me.kas_degisti, 0, True, 2))
            .Add(New clsFieldL("kas_checksum", "int", Me.kas_checksum, 0, True, 4))
            .Add(New clsFieldL("kas_create_user", "int", Me.kas_create_user, 0, True, 2))
            .Add(New clsFieldL("kas_create_date", "datetime", Me.kas_create_date, 0, True, 16))
            .Add(New clsFieldL("kas_lastup_user", "int", Me.kas_lastup_user, 0, True, 2))
            .Add(New clsFieldL("kas_lastup_date", "datetime", Me.kas_lastup_date, 0, True, 16))
            .Add(New clsFieldL("kas_special1", "nvarchar", Me.kas_special1, "''", True, 4))
            .Add(New clsFieldL("kas_special2", "nvarchar", Me.kas_special2, "''", True, 4))
            .Add(New clsFieldL("kas_special3", "nvarchar", Me.kas_special3, "''", True, 4))
            .Add(New clsFieldL("kas_tip", "int", Me.kas_tip, 0, True, 1))
            .Add(New clsFieldL("kas_firma_no", "int", Me.kas_firma_no, 0, True, 4))
            .Add(New clsFieldL("kas_kod", "nvarchar", Me.kas_kod, "''", True, 25))
            .Add(New clsFieldL("kas_isim", "nvarchar", Me.kas_isim, "''", True, 40))
            .Add(New clsFieldL("kas_muh_kod", "nvarchar", Me.kas_muh_kod, "''", True, 40))
            .Add(New clsFieldL("kas_doviz_cinsi", "int", Me.kas_doviz_cinsi, 0, True, 1))
            .Add(New clsFieldL("kas_bankakodu", "nvarchar", Me.kas_bankakodu, "''", True, 25))
            .Add(New clsFieldL("kas_nakakincelenmesi", "int", Me.kas_nakakincelenmesi, 0, True, 2))
        End With

        Return _returnValue

    End Function

    ''' <summary>
    ''' Copies one server row into the target object. On Error Resume Next skips any column that is
    ''' missing or fails to convert, leaving that field's previous value. bTransfer is never
    ''' touched.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cKASALAR As clsKASALAR)

        On Error Resume Next

        With cKASALAR
            .kas_RECno = IfDBNull(dr("kas_RECno"), 0)
            .kas_RECid_DBCno = IfDBNull(dr("kas_RECid_DBCno"), 0)
            .kas_RECid_RECno = IfDBNull(dr("kas_RECid_RECno"), 0)
            .kas_SpecRecno = IfDBNull(dr("kas_SpecRecno"), 0)
            .kas_iptal = IfDBNull(dr("kas_iptal"), 0)
            .kas_fileid = IfDBNull(dr("kas_fileid"), 0)
            .kas_hidden = IfDBNull(dr("kas_hidden"), 0)
            .kas_kilitli = IfDBNull(dr("kas_kilitli"), 0)
            .kas_degisti = IfDBNull(dr("kas_degisti"), 0)
            .kas_checksum = IfDBNull(dr("kas_checksum"), 0)
            .kas_create_user = IfDBNull(dr("kas_create_user"), 0)
            .kas_create_date = IfDBNull(dr("kas_create_date"), DateSerial(1900, 1, 1))
            .kas_lastup_user = IfDBNull(dr("kas_lastup_user"), 0)
            .kas_lastup_date = IfDBNull(dr("kas_lastup_date"), DateSerial(1900, 1, 1))
            .kas_special1 = IfDBNull(dr("kas_special1"), "")
            .kas_special2 = IfDBNull(dr("kas_special2"), "")
            .kas_special3 = IfDBNull(dr("kas_special3"), "")
            .kas_tip = IfDBNull(dr("kas_tip"), 0)
            .kas_firma_no = IfDBNull(dr("kas_firma_no"), 0)
            .kas_kod = IfDBNull(dr("kas_kod"), "")
            .kas_isim = IfDBNull(dr("kas_isim"), "")
            .kas_muh_kod = IfDBNull(dr("kas_muh_kod"), "")
            .kas_doviz_cinsi = IfDBNull(dr("kas_doviz_cinsi"), 0)
            .kas_bankakodu = IfDBNull(dr("kas_bankakodu"), "")
            .kas_nakakincelenmesi = IfDBNull(dr("kas_nakakincelenmesi"), 0)
        End With

    End Sub

End Class
