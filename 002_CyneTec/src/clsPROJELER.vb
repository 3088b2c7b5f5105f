Option Explicit On
Imports CommDev
Imports System.Data.SqlServerCe
Imports System.data.sqlclient

''' <summary>
''' Holds one PROJELER row in public fields and moves it between the local SQL Server CE table
''' reached through dbConnCE and the server table reached through dbConn. The local methods build
''' their SQL inline or from clsFieldL lists, while the online methods pass a field list from
''' LoadFieldList to the shared query builders.
''' </summary>
Public Class clsPROJELER
    Implements IDisposable

    ''' <summary>
    ''' Key used in every WHERE clause here. For a Long, "= Nothing" is the same test as "= 0", so a
    ''' zero key marks a row with no number yet: Insert_Local then numbers it locally, and
    ''' UploadToServer and UploadToServerQuery take their insert paths.
    ''' </summary>
    Public pro_RECno As Long
    Public pro_RECid_DBCno As Integer
    Public pro_RECid_RECno As Long
    Public pro_SpecRECno As Long
    Public pro_iptal As Long
    Public pro_fileid As Integer
    Public pro_hidden As Long
    Public pro_kilitli As Long
    Public pro_degisti As Long
    Public pro_checksum As Long
    Public pro_create_user As Integer
    Public pro_create_date As Date
    Public pro_lastup_user As Integer
    Public pro_lastup_date As Date
    Public pro_special1 As String
    Public pro_special2 As String
    Public pro_special3 As String
    Public pro_kodu As String
    Public pro_adi As String
    Public pro_musterikodu As String
    Public pro_sormerkodu As String
    Public pro_bolgekodu As String
    Public pro_sektorkodu As String
    Public pro_grupkodu As String
    Public pro_muh_kod_artikeli As String
    Public pro_durumu As Byte
    Public pro_aciklama As String

    ''' <summary>
    ''' Only Insert_Local, Update_Local and Select_Local read or write this flag. LoadFieldList
    ''' leaves it out, so it never goes into the server queries, and LoadFrom_SQLDataReader leaves
    ''' it at 0 on downloaded rows.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Set to "PROJELER" by the constructor and used by the generated queries. Several hand-written
    ''' statements name PROJELER directly, so the two must stay the same.
    ''' </summary>
    Private pTABLENAME As String

    ''' <summary>
    ''' Extra SQL condition appended after "WHERE 1=1", so it must be empty or start with AND.
    ''' Download_All_FromServer appends its own conditions to it in place, and those conditions stay
    ''' on this instance for later calls.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Releases nothing external. It only resets each field to its type default: 0 for numbers, the
    ''' zero Date for dates and Nothing for strings. pTABLENAME is kept, so the object can still run
    ''' its SQL afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        Me.pro_RECno = Nothing
        Me.pro_RECid_DBCno = Nothing
        Me.pro_RECid_RECno = Nothing
        Me.pro_SpecRECno = Nothing
        Me.pro_iptal = Nothing
        Me.pro_fileid = Nothing
        Me.pro_hidden = Nothing
        Me.pro_kilitli = Nothing
        Me.pro_degisti = Nothing
        Me.pro_checksum = Nothing
        Me.pro_create_user = Nothing
        Me.pro_create_date = Nothing
        Me.pro_lastup_user = Nothing
        Me.pro_lastup_date = Nothing
        Me.pro_special1 = Nothing
        Me.pro_special2 = Nothing
        Me.pro_special3 = Nothing
        Me.pro_kodu = Nothing
        Me.pro_adi = Nothing
        Me.pro_musterikodu = Nothing
        Me.pro_sormerkodu = Nothing
        Me.pro_bolgekodu = Nothing
        Me.pro_sektorkodu = Nothing
        Me.pro_grupkodu = Nothing
        Me.pro_muh_kod_artikeli = Nothing
        Me.pro_durumu = Nothing
        Me.pro_aciklama = Nothing

        Me.bTransfer = Nothing

        Me.sFilter = Nothing


    End Sub

    ''' <summary>
    ''' Creates the local PROJELER table from column metadata rows that are already stored locally.
    ''' It returns True after the CREATE TABLE and the follow-up column step. Any runtime error
    ''' jumps to L0 and returns False.
    ''' </summary>
    Function CreateTable_Local() As Boolean

        On Error GoTo L0

        Dim arrColumn As New ArrayList
        Dim sysColCE As New SqlCeCommand
        Dim sysCol As clsSyscolumns
        Dim i As Integer
        Dim nID As Long
        Dim drSysCol As SqlCeDataReader

        With sysColCE
            .Connection = dbConnCE
            ' Looks up the table's id. If no row matches, ExecuteScalar gives Nothing, CType turns
            ' that into 0, the column query finds no columns, and the table is created with only
            ' MID and bTransfer.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            nID = CType(sysColCE.ExecuteScalar, Long)

            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & CType(nID, String)
            drSysCol = .ExecuteReader
            ' Reads every column's name, xtype and length into arrColumn. The reader is closed
            ' before the same command runs the CREATE statement below.
            Do While drSysCol.Read()
                sysCol = New clsSyscolumns
                sysCol.columnName = CType(drSysCol("name"), String)
                sysCol.xtype = CType(drSysCol("xtype"), Integer)
                sysCol.length = CType(drSysCol("length"), Integer)
                arrColumn.Add(sysCol)
            Loop
            drSysCol.Close()
            drSysCol.Dispose()

            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' Adds a local identity primary key named MID ahead of the copied columns. The
            ' PROJELER columns themselves are all created as nullable and carry no key.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To arrColumn.Count - 1
                sysCol = CType(arrColumn.Item(i), clsSyscolumns)
                .CommandText = .CommandText & sysCol.columnName & " " & GetADOTypeCE(sysCol.xtype)
                ' Only a type that GetADOTypeCE names as NVARCHAR, in any letter case, gets a
                ' length suffix. For example, a column of length 25 becomes "pro_kodu nvarchar(25)
                ' NULL," while other types get no size.
                If UCase(GetADOTypeCE(sysCol.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & CType(sysCol.length, String) & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next
            ' Closes the column list with the local-only bTransfer column, which defaults to 0.
            ' Select_Local reads this column without a null check.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        ' Passes the columns just created, together with DefaultFieldList, to
        ' AddColumnsFromDefaultFieldList once the table exists.
        AddColumnsFromDefaultFieldList(pTABLENAME, arrColumn, DefaultFieldList)

        Return True

' Error path: closes the metadata reader if it was opened and reports failure. A table that was
' already created is left in place.
L0:
        If drSysCol IsNot Nothing Then
            drSysCol.Close()
        End If

        Return False

    End Function

    ''' <summary>
    ''' Writes this object as a new local row through GenerateInsertQuery. It returns False if the
    ''' builder yields an empty string or if any step raises an error.
    ''' </summary>
    Function Insert_Local() As Boolean

        On Error GoTo L0

        Dim drTemp As SqlCeDataReader
        Dim Status As Boolean = False, ActionQuery As String
        Dim dbCmd As New SqlCeCommand, Fields As New clsFieldList

        ' A zero key means the row has no number yet, so the next one is taken from the local
        ' table. The MAX query and the insert are separate statements.
        If Me.pro_RECno = Nothing Then
            dbCmd.Connection = dbConnCE
            dbCmd.CommandText = "SELECT MAX(pro_RECno) as MAXID FROM PROJELER WHERE 1=1 "

            drTemp = dbCmd.ExecuteReader
            If drTemp.Read Then
                If Not IsDBNull(drTemp.Item("MAXID")) Then
                    Me.pro_RECno = CType(drTemp.Item("MAXID"), Long)
                End If
            End If
            drTemp.Close()
            drTemp.Dispose()
            ' Worked example: if the local maximum is 41 the row gets 42. On an empty table MAX is
            ' NULL, the key stays 0 and becomes 1. A key that is already nonzero, such as one
            ' downloaded from the server, is used as it is.
            Me.pro_RECno = Me.pro_RECno + 1
        End If

        ' Unlike LoadFieldList, this list includes bTransfer and passes True as the fifth
        ' argument. Dates default to the text "DateSerial(1900,1,1)" and strings to "".
        With Fields
            .Add(New clsFieldL("pro_RECno", "int", CType(Me.pro_RECno, String), "0", True, 0))
            .Add(New clsFieldL("pro_RECid_DBCno", "int", CType(Me.pro_RECid_DBCno, String), "0", True, 0))
            .Add(New clsFieldL("pro_RECid_RECno", "int", CType(Me.pro_RECid_RECno, String), "0", True, 0))
            .Add(New clsFieldL("pro_SpecRECno", "int", CType(Me.pro_SpecRECno, String), "0", True, 0))
            .Add(New clsFieldL("pro_iptal", "int", CType(Me.pro_iptal, String), "0", True, 0))
            .Add(New clsFieldL("pro_fileid", "int", CType(Me.pro_fileid, String), "0", True, 0))
            .Add(New clsFieldL("pro_hidden", "int", CType(Me.pro_hidden, String), "0", True, 0))
            .Add(New clsFieldL("pro_kilitli", "int", CType(Me.pro_kilitli, String), "0", True, 0))
            .Add(New clsFieldL("pro_degisti", "int", CType(Me.pro_degisti, String), "0", True, 0))
            .Add(New clsFieldL("pro_checksum", "int", CType(Me.pro_checksum, String), "0", True, 0))
            .Add(New clsFieldL("pro_create_user", "int", CType(Me.pro_create_user, String), "0", True, 0))
            .Add(New clsFieldL("pro_create_date", "datetime", CType(Me.pro_create_date, String), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("pro_lastup_user", "int", CType(Me.pro_lastup_user, String), "0", True, 0))
            .Add(New clsFieldL("pro_lastup_date", "datetime", CType(Me.pro_lastup_date, String), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("pro_special1", "nvarchar", Me.pro_special1, "", True, 0))
            .Add(New clsFieldL("pro_special2", "nvarchar", Me.pro_special2, "", True, 0))
            .Add(New clsFieldL("pro_special3", "nvarchar", Me.pro_special3, "", True, 0))
            .Add(New clsFieldL("pro_kodu", "nvarchar", Me.pro_kodu, "", True, 0))
            .Add(New clsFieldL("pro_adi", "nvarchar", Me.pro_adi, "", True, 0))
            .Add(New clsFieldL("pro_musterikodu", "nvarchar", Me.pro_musterikodu, "", True, 0))
            .Add(New clsFieldL("pro_sormerkodu", "nvarchar", Me.pro_sormerkodu, "", True, 0))
            .Add(New clsFieldL("pro_bolgekodu", "nvarchar", Me.pro_bolgekodu, "", True, 0))
            .Add(New clsFieldL("pro_sektorkodu", "nvarchar", Me.pro_sektorkodu, "", True, 0))
            .Add(New clsFieldL("pro_grupkodu", "nvarchar", Me.pro_grupkodu, "", True, 0))
            .Add(New clsFieldL("pro_muh_kod_artikeli", "nvarchar", Me.pro_muh_kod_artikeli, "", True, 0))
            .Add(New clsFieldL("pro_durumu", "int", CType(Me.pro_durumu, String), "0", True, 0))
            .Add(New clsFieldL("pro_aciklama", "nvarchar", Me.pro_aciklama, "", True, 0))
            .Add(New clsFieldL("bTransfer", "int", CType(Me.bTransfer, String), "0", True, 0))
        End With


        ' An empty query string is treated as failure before anything is executed.
        ActionQuery = GenerateInsertQuery(pTABLENAME, Fields)
        If ActionQuery = String.Empty Then Return False

        With dbCmd
            .CommandText = ActionQuery
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
' Error path: closes the MAX reader if one was opened and returns False. The row may or may not
' have been written, depending on which step failed.
L0:
        If drTemp IsNot Nothing Then
            drTemp.Close()
        End If

        Return False
    End Function

    ''' <summary>
    ''' Overwrites the local row whose key equals pro_RECno with every field of this object,
    ''' including bTransfer. There is no error handler, so database errors go to the caller;
    ''' Download_All_FromServer catches them with its own handler.
    ''' </summary>
    Function Update_Local() As Boolean

        Dim dbCmd As New SqlCeCommand
        Dim Status As Boolean = False

        With dbCmd
            .Connection = dbConnCE
            ' Text values are trimmed and each apostrophe becomes a space before quoting, so
            ' "O'Neil " is stored as "O Neil". Dates go through SQLDateTime. Setting pro_RECno to
            ' its own value leaves the key unchanged.
            .CommandText = "UPDATE PROJELER SET " & _
            "pro_RECno = " & CType(Me.pro_RECno, String) & _
            ",pro_RECid_DBCno = " & CType(Me.pro_RECid_DBCno, String) & _
            ",pro_RECid_RECno = " & CType(Me.pro_RECid_RECno, String) & _
            ",pro_SpecRECno = " & CType(Me.pro_SpecRECno, String) & _
            ",pro_iptal = " & CType(Me.pro_iptal, String) & _
            ",pro_fileid = " & CType(Me.pro_fileid, String) & _
            ",pro_hidden = " & CType(Me.pro_hidden, String) & _
            ",pro_kilitli = " & CType(Me.pro_kilitli, String) & _
            ",pro_degisti = " & CType(Me.pro_degisti, String) & _
            ",pro_checksum = " & CType(Me.pro_checksum, String) & _
            ",pro_create_user = " & CType(Me.pro_create_user, String) & _
            ",pro_create_date = " & SQLDateTime(Me.pro_create_date) & _
            ",pro_lastup_user = " & CType(Me.pro_lastup_user, String) & _
            ",pro_lastup_date = " & SQLDateTime(Me.pro_lastup_date) & _
            ",pro_special1 = '" & Replace(Trim(Me.pro_special1), "'", " ") & "'" & _
            ",pro_special2 = '" & Replace(Trim(Me.pro_special2), "'", " ") & "'" & _
            ",pro_special3 = '" & Replace(Trim(Me.pro_special3), "'", " ") & "'" & _
            ",pro_kodu = '" & Replace(Trim(Me.pro_kodu), "'", " ") & "'" & _
            ",pro_adi = '" & Replace(Trim(Me.pro_adi), "'", " ") & "'" & _
            ",pro_musterikodu = '" & Replace(Trim(Me.pro_musterikodu), "'", " ") & "'" & _
            ",pro_sormerkodu = '" & Replace(Trim(Me.pro_sormerkodu), "'", " ") & "'" & _
            ",pro_bolgekodu = '" & Replace(Trim(Me.pro_bolgekodu), "'", " ") & "'" & _
            ",pro_sektorkodu = '" & Replace(Trim(Me.pro_sektorkodu), "'", " ") & "'" & _
            ",pro_grupkodu = '" & Replace(Trim(Me.pro_grupkodu), "'", " ") & "'" & _
            ",pro_muh_kod_artikeli = '" & Replace(Trim(Me.pro_muh_kod_artikeli), "'", " ") & "'" & _
            ",pro_durumu = " & CType(Me.pro_durumu, String) & _
            ",pro_aciklama = '" & Replace(Trim(Me.pro_aciklama), "'", " ") & "'" & _
            " ,bTransfer = " & CType(Me.bTransfer, String) & _
             " WHERE pro_RECno = " & CType(Me.pro_RECno, String)
            .ExecuteNonQuery()
            .Dispose()
        End With

        ' True only means the statement ran without an exception; it does not mean a row matched
        ' the key.
        Status = True

        Return Status
    End Function

    ''' <summary>
    ''' Deletes the local row with this key. If no row matches, nothing is deleted and no error is
    ''' raised. Exceptions propagate to the caller.
    ''' </summary>
    Sub Delete_Local()
        Dim dbCmd As New SqlCeCommand

        With dbCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM PROJELER WHERE pro_RECno = " & CType(Me.pro_RECno, String)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row with this key into the fields. If no row matches, the fields keep their
    ''' current values and the function still returns True.
    ''' </summary>
    Function Select_Local() As Boolean

        Dim dbCmd As New SqlCeCommand
        Dim drTemp As SqlCeDataReader
        Dim Status As Boolean = False

        ' A closed local connection is the only case that returns False. This method does not open
        ' the connection itself.
        If dbConnCE.State <> ConnectionState.Open Then Return False

        With dbCmd
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM PROJELER WHERE pro_RECno = " & CType(Me.pro_RECno, String)

            drTemp = .ExecuteReader()
            If drTemp.Read() Then

                Me.pro_RECno = CType(IfDBNull(drTemp("pro_RECno"), 0), Long)
                Me.pro_RECid_DBCno = CType(IfDBNull(drTemp("pro_RECid_DBCno"), 0), Integer)
                Me.pro_RECid_RECno = CType(IfDBNull(drTemp("pro_RECid_RECno"), 0), Long)
                Me.pro_SpecRECno = CType(IfDBNull(drTemp("pro_SpecRECno"), 0), Long)
                Me.pro_iptal = CType(IfDBNull(drTemp("pro_iptal"), 0), Long)
                Me.pro_fileid = CType(IfDBNull(drTemp("pro_fileid"), 0), Integer)
                Me.pro_hidden = CType(IfDBNull(drTemp("pro_hidden"), 0), Long)
                Me.pro_kilitli = CType(IfDBNull(drTemp("pro_kilitli"), 0), Long)
                Me.pro_degisti = CType(IfDBNull(drTemp("pro_degisti"), 0), Long)
                Me.pro_checksum = CType(IfDBNull(drTemp("pro_checksum"), 0), Long)
                Me.pro_create_user = CType(IfDBNull(drTemp("pro_create_user"), 0), Integer)
                Me.pro_create_date = CType(IfDBNull(drTemp("pro_create_date"), DateSerial(1900, 1, 1)), Date)
                Me.pro_lastup_user = CType(IfDBNull(drTemp("pro_lastup_user"), 0), Integer)
                Me.pro_lastup_date = CType(IfDBNull(drTemp("pro_lastup_date"), DateSerial(1900, 1, 1)), Date)
                Me.pro_special1 = CType(IfDBNull(drTemp("pro_special1"), ""), String)
                Me.pro_special2 = CType(IfDBNull(drTemp("pro_special2"), ""), String)
                Me.pro_special3 = CType(IfDBNull(drTemp("pro_special3"), ""), String)
                Me.pro_kodu = CType(IfDBNull(drTemp("pro_kodu"), ""), String)
                Me.pro_adi = CType(IfDBNull(drTemp("pro_adi"), ""), String)
                Me.pro_musterikodu = CType(IfDBNull(drTemp("pro_musterikodu"), ""), String)
                Me.pro_sormerkodu = CType(IfDBNull(drTemp("pro_sormerkodu"), ""), String)
                Me.pro_bolgekodu = CType(IfDBNull(drTemp("pro_bolgekodu"), ""), String)
                Me.pro_sektorkodu = CType(IfDBNull(drTemp("pro_sektorkodu"), ""), String)
                Me.pro_grupkodu = CType(IfDBNull(drTemp("pro_grupkodu"), ""), String)
                Me.pro_muh_kod_artikeli = CType(IfDBNull(drTemp("pro_muh_kod_artikeli"), ""), String)
                Me.pro_durumu = CType(IfDBNull(drTemp("pro_durumu"), 0), Byte)
                Me.pro_aciklama = CType(IfDBNull(drTemp("pro_aciklama"), ""), String)

                ' Read without IfDBNull, so it depends on the column holding a value.
                ' CreateTable_Local gives the column a default of 0.
                Me.bTransfer = CType(drTemp("bTransfer"), Long)
            End If
            drTemp.Close()
            drTemp.Dispose()

            .Dispose()
        End With

        Status = True

        Return Status
    End Function

    ''' <summary>
    ''' Reloads this object from the server row with the same key, using the field list and
    ''' LoadFrom_SQLDataReader. It opens the server connection if needed and closes it again only in
    ''' that case.
    ''' </summary>
    Function Select_Online() As Boolean

        On Error GoTo L0

        Dim dbCmd2 As New SqlClient.SqlCommand, drTemp As SqlClient.SqlDataReader
        Dim Status As Boolean = False, bOpenBeforeConn As Boolean
        Dim Fields As New clsFieldList

        ' bOpenBeforeConn records whether the caller already had dbConn open. Only a connection
        ' opened here is closed by StopDBConn on the way out.
        If dbConn.State <> ConnectionState.Open Then
            bOpenBeforeConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return Status
            End If
        Else
            bOpenBeforeConn = True
        End If

        ' The field list is built from the current values, but only its column names matter for
        ' the SELECT text.
        Fields = LoadFieldList()

        With dbCmd2
            .CommandText = GenerateSelectQuery(pTABLENAME, Fields) & _
            "WHERE pro_RECno = " & CType(Me.pro_RECno, String)

            .Connection = dbConn

            drTemp = .ExecuteReader()
        End With

        ' Each row read overwrites Me, so if the key matches more than one row, the last one wins.
        ' If no row matches, the fields are left as they were.
        Do While drTemp.Read

            Call LoadFrom_SQLDataReader(drTemp, Me)

        Loop

        drTemp.Close()
        Status = True

        ' Status becomes True once the reader has been drained, whether or not a row was found.
        If bOpenBeforeConn = False Then StopDBConn()

        Return Status
L0:
        If bOpenBeforeConn = False Then StopDBConn()
        Return Status
    End Function

    ''' <summary>
    ''' Sends this object to the server inside the caller's transaction. A zero key inserts and then
    ''' takes the new identity back into pro_RECno; any other key updates that row. It returns True
    ''' on success; on any error it shows a message box and returns False.
    ''' </summary>
    Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean

        On Error GoTo L1

        Dim Status As Boolean = False, bOpenBeforeConn As Boolean
        Dim ActionQuery As String, CreateNew As Boolean
        Dim dbCmd2 As New SqlClient.SqlCommand, drTemp As SqlClient.SqlDataReader

        ' Both connections are checked. The local one must already be open, while the server one
        ' is opened on demand and tracked in bOpenBeforeConn.
        If dbConnCE.State <> ConnectionState.Open Then _
        MsgBox("Yerel veri tabanı bağlantısı yok!") : Return Status

        If dbConn.State <> ConnectionState.Open Then
            bOpenBeforeConn = False
            If StartDBConn() = False Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Return Status
        Else
            bOpenBeforeConn = True
        End If

        dbCmd2.Connection = dbConn
        ' Every command below runs on the caller's transaction, so committing or rolling back the
        ' insert, the key copy and the identity read is left to the caller.
        dbCmd2.Transaction = trans

        CreateNew = True

        ' The same zero-key test as Insert_Local. The preceding assignment of True is then always
        ' replaced by this If.
        If Me.pro_RECno = Nothing Then
            CreateNew = True
        Else
            CreateNew = False
        End If

        If CreateNew Then

            ActionQuery = GenerateInsertQueryOnline(pTABLENAME, "pro_", LoadFieldList())
            If ActionQuery = String.Empty Then GoTo L1
            With dbCmd2
                .CommandText = ActionQuery
                .ExecuteNonQuery()
            End With

            With dbCmd2
                ' Copies the server-assigned key into pro_RECid_RECno for the row just inserted.
                ' It must run before any other insert on this connection, which would change
                ' @@IDENTITY.
                .CommandText = "UPDATE PROJELER SET " & _
                    "pro_RECid_RECno=pro_RECno " & _
                    "WHERE pro_RECno=@@IDENTITY"
                .ExecuteNonQuery()


                ' Reads the same @@IDENTITY back, so after a successful insert this object's key
                ' matches the server row. The local row keeps whatever key it had before.
                .CommandText = "select @@IDENTITY as RECid"
                drTemp = .ExecuteReader()
                If drTemp.Read Then
                    Me.pro_RECno = CType(drTemp.Item("RECid"), Long)
                End If

            End With
            drTemp.Close()
        Else
            ' The update text comes from the builder; the key filter is appended here.
            ActionQuery = GenerateUpdateQueryOnline(pTABLENAME, "pro_", LoadFieldList())
            If ActionQuery = String.Empty Then GoTo L1
            With dbCmd2
                .CommandText = ActionQuery & " WHERE pro_RECno = " & CType(Me.pro_RECno, String)
                .ExecuteNonQuery()
            End With
        End If

        If bOpenBeforeConn = False Then StopDBConn()

        Return True
L1:
        Status = False
        If drTemp IsNot Nothing Then drTemp.Close()
        If bOpenBeforeConn = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return Status

    End Function

    ''' <summary>
    ''' Pulls server rows into the local table. With no flags it empties the local table and copies
    ''' every row matching sFilter. bKaldigiYerdenDevanEt continues after the highest local key, and
    ''' bOnlyModified fetches rows changed since the newest local pro_lastup_date, updating existing
    ''' rows and inserting new ones.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo L0

        Dim dbCmdCE As New SqlServerCe.SqlCeCommand, dbCmdSource As New SqlClient.SqlCommand
        Dim drSource As SqlClient.SqlDataReader, bOpenBeforeCEConn As Boolean = True
        Dim Status As Boolean = False, bOpenBeforeConn As Boolean, drTemp As SqlServerCe.SqlCeDataReader
        Dim dbCmdUpdateCE As New SqlServerCe.SqlCeCommand, Editable As Boolean
        Dim Fields As New clsFieldList, oPROJELER As clsPROJELER, drTemp2 As SqlServerCe.SqlCeDataReader

        If dbConn.State <> ConnectionState.Open Then
            bOpenBeforeConn = False
            If StartDBConn() = False Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Return Status
        Else
            bOpenBeforeConn = True
        End If
        ' A full download either wipes the local table or resumes after its highest key. The
        ' modified-only mode never deletes local rows.
        If bOnlyModified = False Then

            With dbCmdUpdateCE
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM PROJELER"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(pro_RECno) as MAX_RECno FROM PROJELER WHERE 1=1 "
                    drTemp = .ExecuteReader
                    If drTemp.Read() Then
                        ' Worked example: if the local maximum key is 120, the condition "AND
                        ' pro_RECno > 120" is appended, so only higher server keys are fetched. On
                        ' an empty table IfDBNull gives 0, so every positive key is fetched.
                        sFilter = sFilter & "AND pro_RECno > " & IfDBNull(drTemp.Item("MAX_RECno"), 0)
                    End If
                    drTemp.Close()
                    drTemp.Dispose()
                End If
                .Dispose()
            End With

        Else

            With dbCmdCE
                .Connection = dbConnCE
                ' The local maximum is taken under the current sFilter. On an empty result no date
                ' condition is added and sFilter stays as it was.
                .CommandText = "SELECT MAX(pro_lastup_date) as MAX_EditDate FROM PROJELER WHERE 1=1 " & sFilter

                drTemp = .ExecuteReader
                If drTemp.Read() Then
                    If Not IsDBNull(drTemp.Item("MAX_EditDate")) Then
                        ' The comparison is >=, so rows sharing the newest local date are fetched
                        ' again. They find their key locally and go through Update_Local.
                        sFilter = sFilter & " AND pro_lastup_date>=" & SQLDateTime(CType(drTemp.Item("MAX_EditDate"), Date)) & " "
                    End If
                End If
                drTemp.Close()
                drTemp.Dispose()

                .Dispose()
            End With
        End If

        With dbCmdSource
            .Connection = dbConn
            ' The row count goes to glb_ProsesMaxRecord and the loop below advances
            ' glb_ProsesActiveRecord. Both are reset to 0 first, and the maximum stays 0 if no
            ' count row is read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM PROJELER WITH (NOLOCK) WHERE 1=1 " & sFilter
            drSource = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If drSource.Read() Then
                glb_ProsesMaxRecord = CType(IfDBNull(drSource.Item("ToplamKayit"), 0), Integer)
            End If
            drSource.Close()

            Fields = LoadFieldList()
            .CommandText = GenerateSelectQuery(pTABLENAME, Fields) & " WHERE 1 = 1 " & sFilter

            ' Modified-only rows arrive oldest change first, then by key. Other modes arrive in
            ' key order, which is what the resume mode's MAX(pro_RECno) relies on.
            If bOnlyModified Then
                .CommandText = .CommandText & "  ORDER BY pro_lastup_date,pro_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY pro_RECno "
            End If

            drSource = dbCmdSource.ExecuteReader()

            Do While drSource.Read

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' The True argument skips the constructor's table check, so no extra local query
                ' runs for each downloaded row.
                oPROJELER = New clsPROJELER(True, False)
                LoadFrom_SQLDataReader(drSource, oPROJELER)

                ' Inserts without a lookup when no filter was given, because the table was just
                ' emptied, or when resuming a full download, because only higher keys are fetched.
                ' Every other case checks whether the key is already stored locally.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    oPROJELER.Insert_Local()
                Else

                    Editable = True

                    dbCmdUpdateCE = New SqlServerCe.SqlCeCommand
                    dbCmdUpdateCE.Connection = dbConnCE
                    ' Checks whether this key already exists locally: if it does, the row is
                    ' updated; if not, it is inserted. Insert_Local keeps the nonzero key that
                    ' came from the server.
                    dbCmdUpdateCE.CommandText = "SELECT pro_RECno FROM PROJELER WHERE pro_RECno=" & CType(oPROJELER.pro_RECno, String)
                    drTemp2 = dbCmdUpdateCE.ExecuteReader()
                    If drTemp2.Read Then
                        Editable = False
                    End If
                    drTemp2.Close()
                    drTemp2.Dispose()
                    dbCmdUpdateCE.Dispose()

                    If Editable Then
                        oPROJELER.Insert_Local()
                    Else
                        oPROJELER.Update_Local()
                    End If


                End If

                ' Lets the UI process events between rows, so a cancel action can set
                ' glb_ProsesCanceled. Exiting early keeps the rows written so far and still
                ' returns True.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do
            Loop

            drSource.Close()

        End With
        Status = True

        If bOpenBeforeConn = False Then StopDBConn()

        Return Status
' Error path for any step, including the local inserts and updates. It closes whichever readers
' were opened and the server connection if this method opened it, then returns False.
L0:
        If IsNothing(drSource) = False Then drSource.Close()
        If IsNothing(drTemp2) = False Then drTemp2.Close()
        If IsNothing(drTemp) = False Then drTemp.Close()
        If bOpenBeforeConn = False Then StopDBConn()

        Return Status
    End Function

    ''' <summary>
    ''' Drops the local PROJELER table only when INFORMATION_SCHEMA lists it, so calling this with
    ''' no table present does nothing. It also does nothing when the local connection is closed.
    ''' </summary>
    Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim ExistTable As Boolean
        Dim dbCmd As New SqlServerCe.SqlCeCommand, drTemp As SqlServerCe.SqlCeDataReader


        ExistTable = False
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PROJELER'"
            drTemp = .ExecuteReader()
            If drTemp.Read Then
                ExistTable = True
            End If
            drTemp.Close()
            drTemp.Dispose()
            .Dispose()
        End With

        If ExistTable Then
            dbCmd = New SqlServerCe.SqlCeCommand
            With dbCmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE PROJELER"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Sets every field to its starting value: 0, empty strings, and dates of 1 January 1900.
    ''' Unless bNoControl is True, it also checks for the local table and creates it when it is
    ''' missing, provided dbConnCE is open.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)

        Me.pro_RECno = Nothing
        Me.pro_RECid_DBCno = Nothing
        Me.pro_RECid_RECno = Nothing
        Me.pro_SpecRECno = Nothing
        Me.pro_iptal = Nothing
        Me.pro_fileid = Nothing
        Me.pro_hidden = Nothing
        Me.pro_kilitli = Nothing
        Me.pro_degisti = Nothing
        Me.pro_checksum = Nothing
        Me.pro_create_user = Nothing
        ' The 1900 date matches the fallback used when a date column is NULL in Select_Local and
        ' LoadFrom_SQLDataReader.
        Me.pro_create_date = DateSerial(1900, 1, 1)
        Me.pro_lastup_user = Nothing
        Me.pro_lastup_date = DateSerial(1900, 1, 1)
        Me.pro_special1 = ""
        Me.pro_special2 = ""
        Me.pro_special3 = ""
        Me.pro_kodu = ""
        Me.pro_adi = ""
        Me.pro_musterikodu = ""
        Me.pro_sormerkodu = ""
        Me.pro_bolgekodu = ""
        Me.pro_sektorkodu = ""
        Me.pro_grupkodu = ""
        Me.pro_muh_kod_artikeli = ""
        Me.pro_durumu = CType(0, Byte)
        Me.pro_aciklama = ""

        pTABLENAME = "PROJELER"

        Me.sFilter = ""

        ' Callers that only need a value holder, such as the download loop, pass True here to skip
        ' all database work.
        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim ExistTable As Boolean
        Dim dbCmd As New SqlServerCe.SqlCeCommand, drTemp As SqlServerCe.SqlCeDataReader


        ExistTable = False
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            drTemp = .ExecuteReader()
            If drTemp.Read Then
                ExistTable = True
            End If
            drTemp.Close()
            drTemp.Dispose()
            .Dispose()
        End With

        ' Runs ahead of CreateTable_Local, which builds the table from rows in sysobjectsce and
        ' syscolumnsce.
        If bDownloadSysObjects Then
            DownloadSysObjects()
        End If

        If ExistTable = False Then
            CreateTable_Local()
        End If

    End Sub

    Function UploadToServerQuery() As String

        On Error GoTo L0

        Dim ActionQuery As String = ""


        ' The insert text leaves pro_RECno out, so the server assigns it. Both user columns take
        ' glb_User_no, and pro_lastup_date takes the server's GETDATE().
        If Me.pro_RECno = Nothing Then

            UploadToServerQuery = UploadToServerQuery & "INSERT INTO PROJELER (pro_RECid_DBCno,pro_RECid_RECno,pro_SpecRECno,pro_iptal,pro_fileid,pro_hidden,pro_kilitli, pro_degisti,pro_checksum,pro_create_user,pro_create_date,pro_lastup_user,pro_lastup_date,pro_special1, pro_special2,pro_special3,pro_kodu,pro_adi,pro_musterikodu,pro_sormerkodu,pro_bolgekodu, pro_sektorkodu,pro_grupkodu,pro_muh_kod_artikeli,pro_durumu,pro_aciklama) " & _
                "VALUES (" & _
                CType(Me.pro_RECid_DBCno, String) & "," & _
                CType(Me.pro_RECid_RECno, String) & "," & _
                CType(Me.pro_SpecRECno, String) & "," & _
                CType(Me.pro_iptal, String) & "," & _
                CType(Me.pro_fileid, String) & "," & _
                CType(Me.pro_hidden, String) & "," & _
                CType(Me.pro_kilitli, String) & "," & _
                CType(Me.pro_degisti, String) & "," & _
                CType(Me.pro_checksum, String) & "," & _
                CType(glb_User_no, String) & ", " & _
                SQLDateTime(Me.pro_create_date) & "," & _
                CType(glb_User_no, String) & ",GETDATE(),'" & _
                Replace(Trim(Me.pro_special1), "'", " ") & "','" & _
                Replace(Trim(Me.pro_special2), "'", " ") & "','" & _
                Replace(Trim(Me.pro_special3), "'", " ") & "','" & _
                Replace(Trim(Me.pro_kodu), "'", " ") & "','" & _
                Replace(Trim(Me.pro_adi), "'", " ") & "','" & _
                Replace(Trim(Me.pro_musterikodu), "'", " ") & "','" & _
                Replace(Trim(Me.pro_sormerkodu), "'", " ") & "', '" & _
                Replace(Trim(Me.pro_bolgekodu), "'", " ") & "','" & _
                Replace(Trim(Me.pro_sektorkodu), "'", " ") & "','" & _
                Replace(Trim(Me.pro_grupkodu), "'", " ") & "','" & _
                Replace(Trim(Me.pro_muh_kod_artikeli), "'", " ") & "'," & _
                CType(Me.pro_durumu, String) & ",'" & _
                Replace(Trim(Me.pro_aciklama), "'", " ") & "' )" & vbNewLine

            ' The same key copy as UploadToServer, followed by a SELECT that stores the new
            ' identity in @pro_RECno. Both lines are appended to the function's return value.
            UploadToServerQuery = UploadToServerQuery & "UPDATE PROJELER SET " & _
            "pro_RECid_RECno=pro_RECno " & _
            "WHERE pro_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery = UploadToServerQuery & "SELECT @pro_RECno=@@IDENTITY" & vbNewLine

        Else

            ' The update form leaves out pro_create_date and bTransfer and stamps pro_lastup_date
            ' with GETDATE(). Apostrophes in text are replaced by spaces, as in the other
            ' hand-built statements.
            UploadToServerQuery = "UPDATE PROJELER SET " & _
                "pro_RECid_DBCno = " & CType(Me.pro_RECid_DBCno, String) & _
                ",pro_RECid_RECno = " & CType(Me.pro_RECid_RECno, String) & _
                ",pro_SpecRECno = " & CType(Me.pro_SpecRECno, String) & _
                ",pro_iptal = " & CType(Me.pro_iptal, String) & _
                ",pro_fileid = " & CType(Me.pro_fileid, String) & _
                ",pro_hidden = " & CType(Me.pro_hidden, String) & _
                ",pro_kilitli = " & CType(Me.pro_kilitli, String) & _
                ",pro_degisti = " & CType(Me.pro_degisti, String) & _
                ",pro_checksum = " & CType(Me.pro_checksum, String) & _
                ",pro_create_user = " & CType(Me.pro_create_user, String) & _
                ",pro_lastup_user = " & CType(Me.pro_lastup_user, String) & _
                ",pro_lastup_date = GETDATE()," & _
                "pro_special1 = '" & Replace(Trim(Me.pro_special1), "'", " ") & "'" & _
                ",pro_special2 = '" & Replace(Trim(Me.pro_special2), "'", " ") & "'" & _
                ",pro_special3 = '" & Replace(Trim(Me.pro_special3), "'", " ") & "'" & _
                ",pro_kodu = '" & Replace(Trim(Me.pro_kodu), "'", " ") & "'" & _
                ",pro_adi = '" & Replace(Trim(Me.pro_adi), "'", " ") & "'" & _
                ",pro_musterikodu = '" & Replace(Trim(Me.pro_musterikodu), "'", " ") & "'" & _
                ",pro_sormerkodu = '" & Replace(Trim(Me.pro_sormerkodu), "'", " ") & "'" & _
                ",pro_bolgekodu = '" & Replace(Trim(Me.pro_bolgekodu), "'", " ") & "'" & _
                ",pro_sektorkodu = '" & Replace(Trim(Me.pro_sektorkodu), "'", " ") & "'" & _
                ",pro_grupkodu = '" & Replace(Trim(Me.pro_grupkodu), "'", " ") & "'" & _
                ",pro_muh_kod_artikeli = '" & Replace(Trim(Me.pro_muh_kod_artikeli), "'", " ") & "'" & _
                ",pro_durumu = " & CType(Me.pro_durumu, String) & _
                ",pro_aciklama = '" & Replace(Trim(Me.pro_aciklama), "'", " ") & "'" & _
                " WHERE pro_RECno = " & CType(Me.pro_RECno, String)

            ' For an existing row, @pro_RECno receives the current key, so the batch ends the same
            ' way on both paths.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @pro_RECno=" & CType(Me.pro_RECno, String) & vbNewLine

        End If


        Exit Function
' On any error, shows a message box and returns "", so an empty result means no query could be
' built.
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return ActionQuery

    End Function

    ''' <summary>
    ''' Passes this table's name to DownloadSysObjs.
    ''' </summary>
    Sub DownloadSysObjects()

        Call DownloadSysObjs(pTABLENAME)

    End Sub

    ''' <summary>
    ''' Field list for the server query builders, covering every column except bTransfer. The fifth
    ''' argument is False and the last is 0 for every entry, unlike DefaultFieldList.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList

        Dim Fields As New clsFieldList

        With Fields
            .Add(New clsFieldL("pro_RECno", "int", CType(Me.pro_RECno, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_RECid_DBCno", "int", CType(Me.pro_RECid_DBCno, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_RECid_RECno", "int", CType(Me.pro_RECid_RECno, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_SpecRECno", "int", CType(Me.pro_SpecRECno, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_iptal", "int", CType(Me.pro_iptal, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_fileid", "int", CType(Me.pro_fileid, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_hidden", "int", CType(Me.pro_hidden, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_kilitli", "int", CType(Me.pro_kilitli, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_degisti", "int", CType(Me.pro_degisti, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_checksum", "int", CType(Me.pro_checksum, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_create_user", "int", CType(Me.pro_create_user, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_create_date", "datetime", CType(Me.pro_create_date, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_lastup_user", "int", CType(Me.pro_lastup_user, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_lastup_date", "datetime", CType(Me.pro_lastup_date, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_special1", "nvarchar", Me.pro_special1, "", False, 0))
            .Add(New clsFieldL("pro_special2", "nvarchar", Me.pro_special2, "", False, 0))
            .Add(New clsFieldL("pro_special3", "nvarchar", Me.pro_special3, "", False, 0))
            .Add(New clsFieldL("pro_kodu", "nvarchar", Me.pro_kodu, "", False, 0))
            .Add(New clsFieldL("pro_adi", "nvarchar", Me.pro_adi, "", False, 0))
            .Add(New clsFieldL("pro_musterikodu", "nvarchar", Me.pro_musterikodu, "", False, 0))
            .Add(New clsFieldL("pro_sormerkodu", "nvarchar", Me.pro_sormerkodu, "", False, 0))
            .Add(New clsFieldL("pro_bolgekodu", "nvarchar", Me.pro_bolgekodu, "", False, 0))
            .Add(New clsFieldL("pro_sektorkodu", "nvarchar", Me.pro_sektorkodu, "", False, 0))
            .Add(New clsFieldL("pro_grupkodu", "nvarchar", Me.pro_grupkodu, "", False, 0))
            .Add(New clsFieldL("pro_muh_kod_artikeli", "nvarchar", Me.pro_muh_kod_artikeli, "", False, 0))
            .Add(New clsFieldL("pro_durumu", "int", CType(Me.pro_durumu, String), CType(0, String), False, 0))
            .Add(New clsFieldL("pro_aciklama", "nvarchar", Me.pro_aciklama, "", False, 0))
        End With

        Return Fields
    End Function

    ''' <summary>
    ''' Field list passed to AddColumnsFromDefaultFieldList by CreateTable_Local. Each entry passes
    ''' True as the fifth argument and a number in the last argument. Text entries default to the
    ''' literal "''" rather than the "" used in Insert_Local.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList

        Dim Fields As New clsFieldList

        With Fields
            .Add(New clsFieldL("pro_RECno", "int", CType(Me.pro_RECno, String), CType(0, String), True, 4))
            .Add(New clsFieldL("pro_RECid_DBCno", "int", CType(Me.pro_RECid_DBCno, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_RECid_RECno", "int", CType(Me.pro_RECid_RECno, String), CType(0, String), True, 4))
            .Add(New clsFieldL("pro_SpecRECno", "int", CType(Me.pro_SpecRECno, String), CType(0, String), True, 4))
            .Add(New clsFieldL("pro_iptal", "int", CType(Me.pro_iptal, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_fileid", "int", CType(Me.pro_fileid, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_hidden", "int", CType(Me.pro_hidden, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_kilitli", "int", CType(Me.pro_kilitli, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_degisti", "int", CType(Me.pro_degisti, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_checksum", "int", CType(Me.pro_checksum, String), CType(0, String), True, 4))
            .Add(New clsFieldL("pro_create_user", "int", CType(Me.pro_create_user, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_create_date", "datetime", CType(Me.pro_create_date, String), CType(0, String), True, 16))
            .Add(New clsFieldL("pro_lastup_user", "int", CType(Me.pro_lastup_user, String), CType(0, String), True, 2))
            .Add(New clsFieldL("pro_lastup_date", "datetime", CType(Me.pro_lastup_date, String), CType(0, String), True, 16))
            .Add(New clsFieldL("pro_special1", "nvarchar", Me.pro_special1, "''", True, 4))
            .Add(New clsFieldL("pro_special2", "nvarchar", Me.pro_special2, "''", True, 4))
            .Add(New clsFieldL("pro_special3", "nvarchar", Me.pro_special3, "''", True, 4))
            .Add(New clsFieldL("pro_kodu", "nvarchar", Me.pro_kodu, "''", True, 25))
            .Add(New clsFieldL("pro_adi", "nvarchar", Me.pro_adi, "''", True, 40))
            .Add(New clsFieldL("pro_musterikodu", "nvarchar", Me.pro_musterikodu, "''", True, 25))
            .Add(New clsFieldL("pro_sormerkodu", "nvarchar", Me.pro_sormerkodu, "''", True, 25))
            .Add(New clsFieldL("pro_bolgekodu", "nvarchar", Me.pro_bolgekodu, "''", True, 25))
            .Add(New clsFieldL("pro_sektorkodu", "nvarchar", Me.pro_sektorkodu, "''", True, 25))
            .Add(New clsFieldL("pro_grupkodu", "nvarchar", Me.pro_grupkodu, "''", True, 25))
            .Add(New clsFieldL("pro_muh_kod_artikeli", "nvarchar", Me.pro_muh_kod_artikeli, "''", True, 10))
            .Add(New clsFieldL("pro_durumu", "int", CType(Me.pro_durumu, String), CType(0, String), True, 1))
            .Add(New clsFieldL("pro_aciklama", "nvarchar", Me.pro_aciklama, "''", True, 50))
        End With

        Return Fields
    End Function

    ''' <summary>
    ''' Copies one server row into the given object, replacing NULLs with 0, "" or 1 January 1900.
    ''' bTransfer is not read, so the target keeps its own value.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cPROJELER As clsPROJELER)

        ' With Resume Next, a missing column or a failed conversion skips only that field, which
        ' keeps its previous value, and no error reaches the caller.
        On Error Resume Next

        With cPROJELER

            .pro_RECno = CType(IfDBNull(dr("pro_RECno"), 0), Long)
            .pro_RECid_DBCno = CType(IfDBNull(dr("pro_RECid_DBCno"), 0), Integer)
            .pro_RECid_RECno = CType(IfDBNull(dr("pro_RECid_RECno"), 0), Long)
            .pro_SpecRECno = CType(IfDBNull(dr("pro_SpecRECno"), 0), Long)
            .pro_iptal = CType(IfDBNull(dr("pro_iptal"), 0), Long)
            .pro_fileid = CType(IfDBNull(dr("pro_fileid"), 0), Integer)
            .pro_hidden = CType(IfDBNull(dr("pro_hidden"), 0), Long)
            .pro_kilitli = CType(IfDBNull(dr("pro_kilitli"), 0), Long)
            .pro_degisti = CType(IfDBNull(dr("pro_degisti"), 0), Long)
            .pro_checksum = CType(IfDBNull(dr("pro_checksum"), 0), Long)
            .pro_create_user = CType(IfDBNull(dr("pro_create_user"), 0), Integer)
            .pro_create_date = CType(IfDBNull(dr("pro_create_date"), DateSerial(1900, 1, 1)), Date)
            .pro_lastup_user = CType(IfDBNull(dr("pro_lastup_user"), 0), Integer)
            .pro_lastup_date = CType(IfDBNull(dr("pro_lastup_date"), DateSerial(1900, 1, 1)), Date)
            .pro_special1 = CType(IfDBNull(dr("pro_special1"), ""), String)
            .pro_special2 = CType(IfDBNull(dr("pro_special2"), ""), String)
            .pro_special3 = CType(IfDBNull(dr("pro_special3"), ""), String)
            .pro_kodu = CType(IfDBNull(dr("pro_kodu"), ""), String)
            .pro_adi = CType(IfDBNull(dr("pro_adi"), ""), String)
            .pro_musterikodu = CType(IfDBNull(dr("pro_musterikodu"), ""), String)
            .pro_sormerkodu = CType(IfDBNull(dr("pro_sormerkodu"), ""), String)
            .pro_bolgekodu = CType(IfDBNull(dr("pro_bolgekodu"), ""), String)
            .pro_sektorkodu = CType(IfDBNull(dr("pro_sektorkodu"), ""), String)
            .pro_grupkodu = CType(IfDBNull(dr("pro_grupkodu"), ""), String)
            .pro_muh_kod_artikeli = CType(IfDBNull(dr("pro_muh_kod_artikeli"), ""), String)
            .pro_durumu = CType(IfDBNull(dr("pro_durumu"), 0), Byte)
            .pro_aciklama = CType(IfDBNull(dr("pro_aciklama"), ""), String)

        End With

    End Sub

End Class
