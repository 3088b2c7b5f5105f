Imports System.Data
Imports CyneTec.modDefinitions
Imports CyneTec.modMain
Imports CyneTec.modDatabase
Imports CyneTec.modUtility

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Imports System.Collections

Public Class clsETIKETBAS
    Implements IDisposable

    ''' <summary>
    ''' Record key matched by every local and server WHERE clause in this class. A value of 0 marks
    ''' a record not stored yet: Insert_Local then gives it the next local number, and
    ''' UploadToServer and UploadToServerQuery take the INSERT branch instead of UPDATE.
    ''' </summary>
    Public Etkb_RECno As Long = 0
    Public Etkb_RECid_DBCno As System.Int32 = 0
    Public Etkb_RECid_RECno As Long = 0
    Public Etkb_SpecRECno As Long = 0
    Public Etkb_iptal As Long = 0
    Public Etkb_fileid As System.Int32 = 0
    Public Etkb_hidden As Long = 0
    Public Etkb_kilitli As Long = 0
    Public Etkb_degisti As Long = 0
    Public Etkb_checksum As Long = 0
    Public Etkb_create_user As System.Int32 = 0
    ''' <summary>
    ''' Date fields start at DateSerial(1900,1,1). Select_Local and LoadFrom_SQLDataReader
    ''' substitute the same value for a NULL column, so in memory an unset date and a NULL date look
    ''' the same.
    ''' </summary>
    Public Etkb_create_date As Date = DateSerial(1900, 1, 1)
    Public Etkb_lastup_user As System.Int32 = 0
    Public Etkb_lastup_date As Date = DateSerial(1900, 1, 1)
    Public Etkb_special1 As String = ""
    Public Etkb_special2 As String = ""
    Public Etkb_special3 As String = ""
    Public Etkb_evrakno_seri As String = ""
    Public Etkb_evrakno_sira As Long = 0
    Public Etkb_evrak_tarihi As Date = DateSerial(1900, 1, 1)
    Public Etkb_aciklama As String = ""
    Public Etkb_satirno As Long = 0
    Public Etkb_belge_no As String = ""
    Public Etkb_belge_tarih As Date = DateSerial(1900, 1, 1)
    Public Etkb_EtiketTip As Byte = 0
    Public Etkb_BasimTipi As Byte = 0
    Public Etkb_BasimAdet As System.Int32 = 0
    Public Etkb_DepoNo As Long = 0
    Public Etkb_StokKodu As String = ""
    Public Etkb_RenkNo As Long = 0
    Public Etkb_BedenNo As Long = 0
    Public Etkb_Barkodu As String = ""
    Public Etkb_BasilacakMiktar As System.Int32 = 0

    ''' <summary>
    ''' Column kept only locally. CreateTable_Local adds it with DEFAULT 0, and Insert_Local and
    ''' Update_Local write it. LoadFieldList leaves it out, so server selects, inserts and updates
    ''' never read or send it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Table name used both locally and on the server. Several SQL strings spell ETIKETBAS out
    ''' directly instead of reading this field, so a rename has to change both.
    ''' </summary>
    Private pTABLENAME As String = "ETIKETBAS"
    ''' <summary>
    ''' Extra condition appended as raw text after "WHERE 1=1 " in Download_All_FromServer. It must
    ''' be empty or begin with a connector such as " AND ...", and it narrows the count, the select
    ''' and the local MAX lookups alike.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Resets every public field to its type's default: zero, the minimum Date, or a Nothing
    ''' string. The object holds no connection or command of its own, so there is nothing else to
    ''' release.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Etkb_RECno = Nothing
        Etkb_RECid_DBCno = Nothing
        Etkb_RECid_RECno = Nothing
        Etkb_SpecRECno = Nothing
        Etkb_iptal = Nothing
        Etkb_fileid = Nothing
        Etkb_hidden = Nothing
        Etkb_kilitli = Nothing
        Etkb_degisti = Nothing
        Etkb_checksum = Nothing
        Etkb_create_user = Nothing
        Etkb_create_date = Nothing
        Etkb_lastup_user = Nothing
        Etkb_lastup_date = Nothing
        Etkb_special1 = Nothing
        Etkb_special2 = Nothing
        Etkb_special3 = Nothing
        Etkb_evrakno_seri = Nothing
        Etkb_evrakno_sira = Nothing
        Etkb_evrak_tarihi = Nothing
        Etkb_aciklama = Nothing
        Etkb_satirno = Nothing
        Etkb_belge_no = Nothing
        Etkb_belge_tarih = Nothing
        Etkb_EtiketTip = Nothing
        Etkb_BasimTipi = Nothing
        Etkb_BasimAdet = Nothing
        Etkb_DepoNo = Nothing
        Etkb_StokKodu = Nothing
        Etkb_RenkNo = Nothing
        Etkb_BedenNo = Nothing
        Etkb_Barkodu = Nothing
        Etkb_BasilacakMiktar = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Builds the local table from column metadata stored for pTABLENAME in sysobjectsce and
    ''' syscolumnsce, so those rows must already be present. The constructor can fetch them through
    ''' DownloadSysObjects just before calling this. Returns True once the CREATE and the column
    ''' pass succeed, and False when any step raises.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0

        Dim pFieldList As ArrayList
        Dim cmdCreate As New SqlCeCommand
        pFieldList = New ArrayList
        Dim bExists As Boolean
        Dim drCols As SqlCeDataReader

        Dim nID As Long
        With cmdCreate
            .Connection = dbConnCE
            ' If no row matches, ExecuteScalar returns nothing and nID converts to 0, so the
            ' column query that follows looks up id 0.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            nID = cmdCreate.ExecuteScalar

            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & nID

            drCols = .ExecuteReader()
            Dim oSyscol As clsSyscolumns
            ' Each column's name, type code and length go into one list. That list feeds both the
            ' CREATE statement and AddColumnsFromDefaultFieldList.
            While drCols.Read()
                oSyscol = New clsSyscolumns
                oSyscol.columnName = drCols("name")
                oSyscol.xtype = drCols("xtype")
                oSyscol.length = drCols("length")
                pFieldList.Add(oSyscol)
            End While
            drCols.Close()
            drCols.Dispose()

            ' The whole statement is built in one string: a local MID identity primary key first,
            ' then every listed column as nullable, then bTransfer last. Example: "CREATE TABLE
            ' ETIKETBAS(MID int IDENTITY(1, 1) PRIMARY KEY,<col> <type> NULL,...,bTransfer int
            ' DEFAULT 0 NULL)". Each column leaves a trailing comma, which the bTransfer clause
            ' closes.
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            Dim i As Integer
            For i = 0 To pFieldList.Count - 1
                oSyscol = pFieldList(i)
                .CommandText = .CommandText & oSyscol.columnName & " " & GetADOTypeCE(oSyscol.xtype)

                ' The comparison ignores case, and only types that map to NVARCHAR get a length. A
                ' text column stored with length 25 becomes "<name> <type>(25) NULL,".
                If UCase(GetADOTypeCE(oSyscol.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & oSyscol.length & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next i
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"

            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        ' Runs after the table exists. It receives the columns just read together with
        ' DefaultFieldList, whose last constructor argument carries each column's size.
        AddColumnsFromDefaultFieldList(pTABLENAME, pFieldList, DefaultFieldList)

        Return True
' Reached only through On Error, because the success path returns first. Closes the column reader
' if it was opened, then reports failure.
L0:
        If Not drCols Is Nothing Then
            drCols.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes this object as a new row in the local table, using SQL produced by
    ''' GenerateInsertQuery from the list built here. Returns True after the insert. Returns False
    ''' when the generator gives an empty string or any step raises.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo L0

        Dim pFieldList As clsFieldList
        Dim cmdInsert As SqlCeCommand
        Dim drLocal As SqlCeDataReader
        Dim sSQL As String
        Dim i As Integer
        Dim bResult As Boolean = False
        pFieldList = New clsFieldList
        cmdInsert = New SqlCeCommand
        'Enter Add Insert 
        If Etkb_RECno = 0 Then
            'Add Insert OnlyID 
            With cmdInsert
                .Connection = dbConnCE
                'Add Insert GetNewID 
                .CommandText = "SELECT MAX(Etkb_RECno) as MAXID FROM ETIKETBAS WHERE 1=1 "
                ' MAX over the whole table, since the "WHERE 1=1" adds no condition.
                drLocal = .ExecuteReader
                If drLocal.Read Then
                    If IsDBNull(drLocal("MAXID")) = False Then
                        ' On an empty table MAX is NULL, so the field keeps 0 and the increment
                        ' below makes it 1. If the highest key is 41, the new row gets 42.
                        Etkb_RECno = drLocal("MAXID")
                    End If
                End If
                drLocal.Close()
                drLocal.Dispose()

                ' Only records arriving with key 0 are renumbered. A nonzero key is stored as is,
                ' which is how rows copied from the server keep the server's numbers locally.
                Etkb_RECno = Etkb_RECno + 1
            End With
        End If
        ' Unlike LoadFieldList, this list includes bTransfer and passes True as its fifth
        ' argument. Date defaults are given as the text "DateSerial(1900,1,1)" instead of 0.
        With pFieldList
            .Add(New clsFieldL("Etkb_RECno", "int", Etkb_RECno, 0, True, 0))
            .Add(New clsFieldL("Etkb_RECid_DBCno", "int", Etkb_RECid_DBCno, 0, True, 0))
            .Add(New clsFieldL("Etkb_RECid_RECno", "int", Etkb_RECid_RECno, 0, True, 0))
            .Add(New clsFieldL("Etkb_SpecRECno", "int", Etkb_SpecRECno, 0, True, 0))
            .Add(New clsFieldL("Etkb_iptal", "int", Etkb_iptal, 0, True, 0))
            .Add(New clsFieldL("Etkb_fileid", "int", Etkb_fileid, 0, True, 0))
            .Add(New clsFieldL("Etkb_hidden", "int", Etkb_hidden, 0, True, 0))
            .Add(New clsFieldL("Etkb_kilitli", "int", Etkb_kilitli, 0, True, 0))
            .Add(New clsFieldL("Etkb_degisti", "int", Etkb_degisti, 0, True, 0))
            .Add(New clsFieldL("Etkb_checksum", "int", Etkb_checksum, 0, True, 0))
            .Add(New clsFieldL("Etkb_create_user", "int", Etkb_create_user, 0, True, 0))
            .Add(New clsFieldL("Etkb_create_date", "datetime", Etkb_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("Etkb_lastup_user", "int", Etkb_lastup_user, 0, True, 0))
            .Add(New clsFieldL("Etkb_lastup_date", "datetime", Etkb_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("Etkb_special1", "nvarchar", Etkb_special1, "", True, 0))
            .Add(New clsFieldL("Etkb_special2", "nvarchar", Etkb_special2, "", True, 0))
            .Add(New clsFieldL("Etkb_special3", "nvarchar", Etkb_special3, "", True, 0))
            .Add(New clsFieldL("Etkb_evrakno_seri", "nvarchar", Etkb_evrakno_seri, "", True, 0))
            .Add(New clsFieldL("Etkb_evrakno_sira", "int", Etkb_evrakno_sira, 0, True, 0))
            .Add(New clsFieldL("Etkb_evrak_tarihi", "datetime", Etkb_evrak_tarihi, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("Etkb_aciklama", "nvarchar", Etkb_aciklama, "", True, 0))
            .Add(New clsFieldL("Etkb_satirno", "int", Etkb_satirno, 0, True, 0))
            .Add(New clsFieldL("Etkb_belge_no", "nvarchar", Etkb_belge_no, "", True, 0))
            .Add(New clsFieldL("Etkb_belge_tarih", "datetime", Etkb_belge_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("Etkb_EtiketTip", "int", Etkb_EtiketTip, 0, True, 0))
            .Add(New clsFieldL("Etkb_BasimTipi", "int", Etkb_BasimTipi, 0, True, 0))
            .Add(New clsFieldL("Etkb_BasimAdet", "int", Etkb_BasimAdet, 0, True, 0))
            .Add(New clsFieldL("Etkb_DepoNo", "int", Etkb_DepoNo, 0, True, 0))
            .Add(New clsFieldL("Etkb_StokKodu", "nvarchar", Etkb_StokKodu, "", True, 0))
            .Add(New clsFieldL("Etkb_RenkNo", "int", Etkb_RenkNo, 0, True, 0))
            .Add(New clsFieldL("Etkb_BedenNo", "int", Etkb_BedenNo, 0, True, 0))
            .Add(New clsFieldL("Etkb_Barkodu", "nvarchar", Etkb_Barkodu, "", True, 0))
            .Add(New clsFieldL("Etkb_BasilacakMiktar", "int", Etkb_BasilacakMiktar, 0, True, 0))
            .Add(New clsFieldL("bTransfer", "int", bTransfer, 0, True, 0))
        End With
        'Add Insert Execute Local
        sSQL = GenerateInsertQuery(pTABLENAME, pFieldList)

        ' An empty query string is treated as failure: control jumps to the error exit and the
        ' method returns False without touching the table.
        If sSQL = String.Empty Then
            GoTo L0
        End If

        With cmdInsert
            .CommandText = sSQL
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return True
L0:
        If Not drLocal Is Nothing Then
            drLocal.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Overwrites the local row whose Etkb_RECno equals this object's key with every field,
    ''' bTransfer included. There is no error handler, so exceptions reach the caller. Otherwise it
    ''' returns True, even when no row matched and nothing changed.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim pFieldList As clsFieldList
        Dim cmdUpdate As SqlCeCommand
        Dim sSQL As String
        Dim bResult As Boolean = False
        cmdUpdate = New SqlCeCommand

        With cmdUpdate
            .Connection = dbConnCE
            ' Text fields are trimmed and each single quote becomes a space before quoting, so "
            ' AB'C " is stored as 'AB C'. Dates pass through SQLDateTime. Etkb_RECno appears in
            ' SET and in WHERE with the same value, so this call can never change a row's key.
            .CommandText = "UPDATE ETIKETBAS SET Etkb_RECno = " & Etkb_RECno & "," & _
                "Etkb_RECid_DBCno = " & Etkb_RECid_DBCno & "," & _
                "Etkb_RECid_RECno = " & Etkb_RECid_RECno & "," & _
                "Etkb_SpecRECno = " & Etkb_SpecRECno & "," & _
                "Etkb_iptal = " & Etkb_iptal & "," & _
                "Etkb_fileid = " & Etkb_fileid & "," & _
                "Etkb_hidden = " & Etkb_hidden & "," & _
                "Etkb_kilitli = " & Etkb_kilitli & "," & _
                "Etkb_degisti = " & Etkb_degisti & "," & _
                "Etkb_checksum = " & Etkb_checksum & "," & _
                "Etkb_create_user = " & Etkb_create_user & "," & _
                "Etkb_create_date = " & SQLDateTime(Etkb_create_date) & "," & _
                "Etkb_lastup_user = " & Etkb_lastup_user & "," & _
                "Etkb_lastup_date = " & SQLDateTime(Etkb_lastup_date) & "," & _
                "Etkb_special1 = '" & Replace(Trim(Etkb_special1), "'", " ") & "'," & _
                "Etkb_special2 = '" & Replace(Trim(Etkb_special2), "'", " ") & "'," & _
                "Etkb_special3 = '" & Replace(Trim(Etkb_special3), "'", " ") & "'," & _
                "Etkb_evrakno_seri = '" & Replace(Trim(Etkb_evrakno_seri), "'", " ") & "'," & _
                "Etkb_evrakno_sira = " & Etkb_evrakno_sira & "," & _
                "Etkb_evrak_tarihi = " & SQLDateTime(Etkb_evrak_tarihi) & "," & _
                "Etkb_aciklama = '" & Replace(Trim(Etkb_aciklama), "'", " ") & "'," & _
                "Etkb_satirno = " & Etkb_satirno & "," & _
                "Etkb_belge_no = '" & Replace(Trim(Etkb_belge_no), "'", " ") & "'," & _
                "Etkb_belge_tarih = " & SQLDateTime(Etkb_belge_tarih) & "," & _
                "Etkb_EtiketTip = " & Etkb_EtiketTip & "," & _
                "Etkb_BasimTipi = " & Etkb_BasimTipi & "," & _
                "Etkb_BasimAdet = " & Etkb_BasimAdet & "," & _
                "Etkb_DepoNo = " & Etkb_DepoNo & "," & _
                "Etkb_StokKodu = '" & Replace(Trim(Etkb_StokKodu), "'", " ") & "'," & _
                "Etkb_RenkNo = " & Etkb_RenkNo & "," & _
                "Etkb_BedenNo = " & Etkb_BedenNo & "," & _
                "Etkb_Barkodu = '" & Replace(Trim(Etkb_Barkodu), "'", " ") & "'," & _
                "Etkb_BasilacakMiktar = " & Etkb_BasilacakMiktar & _
                " ,bTransfer = " & bTransfer & " WHERE Etkb_RECno = " & Etkb_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        bResult = True
        Return bResult
    End Function

    ''' <summary>
    ''' Removes every local row carrying this object's Etkb_RECno. The in-memory fields stay as they
    ''' are, and exceptions reach the caller.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdDelete As SqlCeCommand
        cmdDelete = New SqlCeCommand

        With cmdDelete
            .Connection = dbConnCE
            .CommandText = "DELETE FROM ETIKETBAS WHERE Etkb_RECno = " & Etkb_RECno
            .ExecuteNonQuery()

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the fields from the local row whose key equals Etkb_RECno. Returns False only when the
    ''' local connection is not open. It returns True even when no row matches, and the fields then
    ''' keep their earlier values, so the result cannot serve as an existence test.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdSelect As SqlCeCommand
        cmdSelect = New SqlCeCommand

        Dim drLocal As SqlCeDataReader
        Dim bResult As Boolean = False

        'if no database connection,then exit  
        If dbConnCE.State <> ConnectionState.Open Then Return bResult

        With cmdSelect
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM ETIKETBAS WHERE Etkb_RECno = " & Etkb_RECno
            drLocal = .ExecuteReader

            ' NULL columns fall back to the same defaults the field declarations use: 0, "" or
            ' DateSerial(1900,1,1).
            If drLocal.Read Then
                Etkb_RECno = IfDBNull(drLocal("Etkb_RECno"), 0)
                Etkb_RECid_DBCno = IfDBNull(drLocal("Etkb_RECid_DBCno"), 0)
                Etkb_RECid_RECno = IfDBNull(drLocal("Etkb_RECid_RECno"), 0)
                Etkb_SpecRECno = IfDBNull(drLocal("Etkb_SpecRECno"), 0)
                Etkb_iptal = IfDBNull(drLocal("Etkb_iptal"), 0)
                Etkb_fileid = IfDBNull(drLocal("Etkb_fileid"), 0)
                Etkb_hidden = IfDBNull(drLocal("Etkb_hidden"), 0)
                Etkb_kilitli = IfDBNull(drLocal("Etkb_kilitli"), 0)
                Etkb_degisti = IfDBNull(drLocal("Etkb_degisti"), 0)
                Etkb_checksum = IfDBNull(drLocal("Etkb_checksum"), 0)
                Etkb_create_user = IfDBNull(drLocal("Etkb_create_user"), 0)
                Etkb_create_date = IfDBNull(drLocal("Etkb_create_date"), DateSerial(1900, 1, 1))
                Etkb_lastup_user = IfDBNull(drLocal("Etkb_lastup_user"), 0)
                Etkb_lastup_date = IfDBNull(drLocal("Etkb_lastup_date"), DateSerial(1900, 1, 1))
                Etkb_special1 = IfDBNull(drLocal("Etkb_special1"), "")
                Etkb_special2 = IfDBNull(drLocal("Etkb_special2"), "")
                Etkb_special3 = IfDBNull(drLocal("Etkb_special3"), "")
                Etkb_evrakno_seri = IfDBNull(drLocal("Etkb_evrakno_seri"), "")
                Etkb_evrakno_sira = IfDBNull(drLocal("Etkb_evrakno_sira"), 0)
                Etkb_evrak_tarihi = IfDBNull(drLocal("Etkb_evrak_tarihi"), DateSerial(1900, 1, 1))
                Etkb_aciklama = IfDBNull(drLocal("Etkb_aciklama"), "")
                Etkb_satirno = IfDBNull(drLocal("Etkb_satirno"), 0)
                Etkb_belge_no = IfDBNull(drLocal("Etkb_belge_no"), "")
                Etkb_belge_tarih = IfDBNull(drLocal("Etkb_belge_tarih"), DateSerial(1900, 1, 1))
                Etkb_EtiketTip = IfDBNull(drLocal("Etkb_EtiketTip"), 0)
                Etkb_BasimTipi = IfDBNull(drLocal("Etkb_BasimTipi"), 0)
                Etkb_BasimAdet = IfDBNull(drLocal("Etkb_BasimAdet"), 0)
                Etkb_DepoNo = IfDBNull(drLocal("Etkb_DepoNo"), 0)
                Etkb_StokKodu = IfDBNull(drLocal("Etkb_StokKodu"), "")
                Etkb_RenkNo = IfDBNull(drLocal("Etkb_RenkNo"), 0)
                Etkb_BedenNo = IfDBNull(drLocal("Etkb_BedenNo"), 0)
                Etkb_Barkodu = IfDBNull(drLocal("Etkb_Barkodu"), "")
                Etkb_BasilacakMiktar = IfDBNull(drLocal("Etkb_BasilacakMiktar"), 0)
                bTransfer = drLocal("bTransfer")
            End If
            drLocal.Close()
            drLocal.Dispose()
            cmdSelect.Dispose()

            bResult = True
        End With

        Return bResult
    End Function

    ''' <summary>
    ''' Refreshes this object from the server row with the same key. The server connection is opened
    ''' here only if it was closed, and closed again only in that case, so a connection the caller
    ''' left open stays open. Returns False when connecting fails or any step raises.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0

        Dim cmdSelect As New SqlCommand
        Dim drNet As SqlDataReader
        Dim bResult As Boolean = False
        Dim bWasConnected As Boolean
        Dim pFieldList As New clsFieldList

        'Connect to server if not connected
        If dbConn.State <> ConnectionState.Open Then
            bWasConnected = False

            ' When the connection cannot be opened, a message box is shown and the method returns
            ' False before any query runs.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bWasConnected = True
        End If

        'Get column list of local database table 
        pFieldList = LoadFieldList()

        'Generate the select query
        With cmdSelect
            .CommandText = GenerateSelectQuery(pTABLENAME, pFieldList) & _
                            "WHERE Etkb_RECno = " & Etkb_RECno
            .Connection = dbConn
            drNet = .ExecuteReader

            ' Each returned row is loaded into Me in turn, so with duplicate keys the last row
            ' wins. With no row the fields stay unchanged and the result is still True.
            While drNet.Read
                LoadFrom_SQLDataReader(drNet, Me)
            End While
            drNet.Close()
        End With

        bResult = True

        If bWasConnected = False Then
            StopDBConn()
        End If

        Return bResult

L0:
        If bWasConnected = False Then StopDBConn()

        Return bResult
    End Function

    ''' <summary>
    ''' Sends this record to the server inside the caller's transaction trans: key 0 means INSERT,
    ''' any other key means UPDATE by key. The local connection must be open even though only the
    ''' server connection is used. On error it shows the error number and description and returns
    ''' False. A server connection opened here is closed on both the success and error paths.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo L1

        Dim bWasConnectedNet, bWasConnectedCE, bInsertMode As Boolean
        Dim cmdUpdate As SqlCommand
        Dim drNet As SqlDataReader
        Dim bResult As Boolean = False
        Dim sSQL As String

        cmdUpdate = New SqlCommand
        'Connect to server if not connected
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bResult
        End If
        ' Remembering whether the connection was already open lets the exits close only a
        ' connection this call opened itself.
        If dbConn.State <> ConnectionState.Open Then
            bWasConnectedNet = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bWasConnectedNet = True
        End If

        cmdUpdate.Connection = dbConn
        cmdUpdate.Transaction = trans

        bInsertMode = True

        ' The branch depends only on the key, so a record already on the server must carry its
        ' server Etkb_RECno. Otherwise it is inserted again as a new row.
        If Etkb_RECno = 0 Then
            bInsertMode = True
        Else
            bInsertMode = False
        End If

        If bInsertMode Then
            sSQL = GenerateInsertQueryOnline(pTABLENAME, "Etkb_", LoadFieldList())

            If sSQL = String.Empty Then
                GoTo L1
            End If

            With cmdUpdate
                .CommandText = sSQL
                .ExecuteNonQuery()

                ' After the insert, the new server row is found by matching Etkb_RECno to
                ' @@IDENTITY, the last identity value made on this connection. Its
                ' Etkb_RECid_RECno is set to its own key, and the same value is read back into
                ' this object. If the server assigns 500, both server columns hold 500 and
                ' Etkb_RECno becomes 500, so the next call takes the update branch.
                .CommandText = "UPDATE ETIKETBAS SET Etkb_RECid_RECno=Etkb_RECno WHERE Etkb_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                .CommandText = "select @@IDENTITY as RECid"
                drNet = .ExecuteReader

                If drNet.Read = True Then
                    Etkb_RECno = drNet("RECid")
                End If
                drNet.Close()
            End With

        Else
            sSQL = GenerateUpdateQueryOnline(pTABLENAME, "Etkb_", LoadFieldList())
            If sSQL = String.Empty Then
                GoTo L1
            End If
            With cmdUpdate
                ' The generated update carries no WHERE of its own, and this key limits it to the
                ' one record.
                .CommandText = sSQL & " WHERE Etkb_RECno = " & Etkb_RECno
                .ExecuteNonQuery()
            End With
        End If

        bResult = True
        If bWasConnectedNet = False Then StopDBConn()
        Return bResult

L1:
        bResult = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(drNet) Then
            drNet.Close()
        End If
        If bWasConnectedNet = False Then StopDBConn()
        Return bResult
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. Full mode (both flags False)
    ''' empties the local table and inserts everything. Resume mode (bKaldigiYerdenDevanEt True)
    ''' keeps local rows and fetches only keys above the local maximum. Modified mode (bOnlyModified
    ''' True) fetches rows whose Etkb_lastup_date is at or after the newest local one and inserts or
    ''' updates them. Progress is reported through glb_ProsesMaxRecord and glb_ProsesActiveRecord,
    ''' and glb_ProsesCanceled stops the loop after the current row.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0

        Dim bWasConnectedNet, bWasConnectedCE, bInsertMode As Boolean
        Dim cmdSelect As New SqlCommand
        Dim cmdLocal As New SqlCeCommand, cmdMobil As SqlCeCommand
        Dim drNet As SqlDataReader
        Dim drCE, drMobil As SqlCeDataReader
        Dim pFieldList As clsFieldList
        Dim bResult As Boolean = False
        Dim sSQL As String
        ' The working filter starts as sFilter, and the mode-specific condition is appended to it.
        ' The local MAX queries in full and resume modes do not apply sFilter, but the
        ' modified-date lookup does.
        Dim sQueryFilter As String = sFilter

        Dim oETIKETBAS As clsETIKETBAS

        pFieldList = New clsFieldList

        cmdMobil = New SqlCeCommand

        'Connect to server if not connected
        If dbConn.State <> ConnectionState.Open Then
            bWasConnectedNet = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bWasConnectedNet = True
        End If

        'Clear whole table if load mode is insert
        If Not bOnlyModified Then
            With cmdMobil
                .Connection = dbConnCE
                ' Full mode deletes every local row first, so the insert-only path below cannot
                ' hit existing keys.
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM ETIKETBAS"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(Etkb_RECno) as MAX_RECno FROM ETIKETBAS WHERE 1=1 "
                    drMobil = .ExecuteReader
                    If drMobil.Read Then
                        ' Resume example: with the highest local key at 120 the filter gains "AND
                        ' Etkb_RECno > 120". An empty local table gives "> 0".
                        sQueryFilter = sQueryFilter & "AND Etkb_RECno > " & IfDBNull(drMobil("MAX_RECno"), 0)
                    End If
                    drMobil.Close()
                    drMobil.Dispose()
                End If
                .Dispose()
            End With
        Else
            With cmdMobil
                .Connection = dbConnCE
                ' The newest local last-update date, within sFilter, becomes a lower bound for the
                ' server query. The test is >=, so rows stamped with exactly that date come down
                ' again, which is why the loop checks existence and updates. If the local table is
                ' empty, no bound is added and every row matching sFilter is fetched.
                .CommandText = "SELECT MAX(Etkb_lastup_date) as MAX_EditDate FROM ETIKETBAS WHERE 1=1 " & sFilter
                drCE = .ExecuteReader

                If drCE.Read Then
                    If IsDBNull(drCE("MAX_EditDate")) = False Then
                        sQueryFilter = sQueryFilter & " AND Etkb_lastup_date>=" & SQLDateTime(drCE("MAX_EditDate")) & " "
                    End If
                End If
                drCE.Close()
                drCE.Dispose()
                .Dispose()
            End With
        End If

        'Get total record count for progress bar
        With cmdSelect
            .Connection = dbConn
            ' The count uses the same filter as the row query and sizes the progress counters.
            ' WITH (NOLOCK) reads without waiting on server locks, so the count can differ from
            ' the rows actually returned.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM ETIKETBAS WITH (NOLOCK) WHERE 1=1 " & sQueryFilter

            drNet = .ExecuteReader
        End With

        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        ' Both counters are zeroed before the count is read, so a failed or empty count leaves the
        ' progress maximum at 0.
        If drNet.Read Then
            glb_ProsesMaxRecord = IfDBNull(drNet("ToplamKayit"), 0)
        End If
        drNet.Close()

        'Get column list of local database table 
        pFieldList = LoadFieldList()

        'Generate select command
        With cmdSelect
            .CommandText = GenerateSelectQuery(pTABLENAME, pFieldList) & _
                            " WHERE 1 = 1 " & sQueryFilter
            ' Modified mode orders rows by last-update date, then key; the other modes order by
            ' key. A cancelled download therefore stores a run of ascending keys, and a later
            ' resume continues after the highest of them.
            If bOnlyModified Then
                .CommandText = .CommandText & "  ORDER BY Etkb_lastup_date,Etkb_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY Etkb_RECno "
            End If

            drNet = .ExecuteReader

        End With

        ' Loop through records
        While drNet.Read
            glb_ProsesActiveRecord += 1
            'Load object from net
            oETIKETBAS = New clsETIKETBAS(True)
            LoadFrom_SQLDataReader(drNet, oETIKETBAS)
            'if records were empty or a full table load then insert records else check existence
            If sQueryFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                oETIKETBAS.Insert_Local()
            Else
                bInsertMode = True
                cmdMobil = New SqlCeCommand
                cmdMobil.Connection = dbConnCE
                cmdMobil.CommandText = "SELECT Etkb_RECno FROM ETIKETBAS WHERE Etkb_RECno=" & oETIKETBAS.Etkb_RECno
                drCE = cmdMobil.ExecuteReader
                If drCE.Read = True Then
                    bInsertMode = False
                End If
                drCE.Close()
                drCE.Dispose()
                cmdMobil.Dispose()
                ' Downloaded objects never set bTransfer, and a new object starts it at 0, so both
                ' paths write 0 into that column.
                If bInsertMode = True Then
                    oETIKETBAS.Insert_Local()
                Else
                    oETIKETBAS.Update_Local()
                End If
            End If


            ' DoEvents keeps the UI responsive and lets a cancel action set glb_ProsesCanceled,
            ' which is checked right after.
            Application.DoEvents()

            If glb_ProsesCanceled = True Then Exit While
        End While
        drNet.Close()

        bResult = True
        If bWasConnectedNet = False Then StopDBConn()
        Return bResult

' Closes whichever readers were opened, shows the error number and description, and closes a
' server connection opened here. Returns False. Rows already written locally stay in place.
L0:
        If Not IsNothing(drNet) Then
            drNet.Close()
        End If

        If Not IsNothing(drCE) Then
            drCE.Close()
        End If

        If Not IsNothing(drMobil) Then
            drMobil.Close()
        End If

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If bWasConnectedNet = False Then StopDBConn()

        Return bResult
    End Function

    ''' <summary>
    ''' Drops the local table when INFORMATION_SCHEMA lists it, and does nothing when the local
    ''' connection is closed. A later New(False) recreates the table through CreateTable_Local.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdMobil As New SqlCeCommand
        Dim bExists As Boolean
        Dim drCE As SqlCeDataReader

        bExists = False

        With cmdMobil
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ETIKETBAS'"
            drCE = .ExecuteReader

            ' Any returned row means the table exists; the row's content is not read.
            If drCE.Read = True Then
                bExists = True
            End If
            drCE.Close()
            drCE.Dispose()

            .Dispose()
        End With

        If bExists = True Then
            cmdMobil = New SqlCeCommand
            With cmdMobil
                .Connection = dbConnCE
                .CommandText = "DROP TABLE ETIKETBAS"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' With bNoControl True the object is only created, and no database work happens. Otherwise, if
    ''' the local connection is open, it checks whether the local table exists, optionally refreshes
    ''' column metadata, and creates a missing table. With the connection closed it returns
    ''' silently, leaving a missing table uncreated.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        MyBase.New()
        Dim bExists As Boolean

        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdMobil As New SqlCeCommand
        Dim drCE As SqlCeDataReader

        bExists = False

        With cmdMobil
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            drCE = .ExecuteReader

            If drCE.Read = True Then
                bExists = True
            End If
            drCE.Close()
            drCE.Dispose()

            .Dispose()
        End With

        ' The metadata download runs before CreateTable_Local, which reads the column list from
        ' it.
        If bDownloadSysObjects Then DownloadSysObjects()

        If Not bExists Then
            CreateTable_Local()
        End If
    End Sub


    Public Function UploadToServerQuery() As String
        On Error GoTo L0

        Dim bInsertMode As Boolean
        Dim sSQL As String
        Dim sSQLInsert As String
        Dim sSQLUpdate As String

        bInsertMode = True
        sSQL = ""

        ' The same key-0 rule as UploadToServer decides between INSERT and UPDATE.
        If Etkb_RECno = 0 Then
            bInsertMode = True
        Else
            bInsertMode = False
        End If


        If bInsertMode Then

            ' The insert omits Etkb_RECno, leaving it to the server. Both user columns take
            ' glb_User_no, and Etkb_lastup_date takes the server's GETDATE(), so the object's own
            ' values for those three are ignored. Text fields are trimmed and quotes turned into
            ' spaces, as in Update_Local.
            sSQLInsert = "INSERT INTO ETIKETBAS " & _
                            "(Etkb_RECid_DBCno," & _
                            "Etkb_RECid_RECno," & _
                            "Etkb_SpecRECno," & _
                            "Etkb_iptal," & _
                            "Etkb_fileid," & _
                            "Etkb_hidden," & _
                            "Etkb_kilitli, " & _
                            "Etkb_degisti," & _
                            "Etkb_checksum," & _
                            "Etkb_create_user," & _
                            "Etkb_create_date," & _
                            "Etkb_lastup_user," & _
                            "Etkb_lastup_date," & _
                            "Etkb_special1, " & _
                            "Etkb_special2," & _
                            "Etkb_special3," & _
                            "Etkb_evrakno_seri," & _
                            "Etkb_evrakno_sira," & _
                            "Etkb_evrak_tarihi," & _
                            "Etkb_aciklama," & _
                            "Etkb_satirno, " & _
                            "Etkb_belge_no," & _
                            "Etkb_belge_tarih," & _
                            "Etkb_EtiketTip," & _
                            "Etkb_BasimTipi," & _
                            "Etkb_BasimAdet," & _
                            "Etkb_DepoNo," & _
                            "Etkb_StokKodu, " & _
                            "Etkb_RenkNo," & _
                            "Etkb_BedenNo," & _
                            "Etkb_Barkodu," & _
                            "Etkb_BasilacakMiktar" & _
                            ") VALUES (" & _
                            Etkb_RECid_DBCno & "," & _
                            Etkb_RECid_RECno & "," & _
                            Etkb_SpecRECno & "," & _
                            Etkb_iptal & "," & _
                            Etkb_fileid & "," & _
                            Etkb_hidden & "," & _
                            Etkb_kilitli & "," & _
                            Etkb_degisti & "," & _
                            Etkb_checksum & "," & _
                            glb_User_no & ", " & _
                            SQLDateTime(Etkb_create_date) & "," & _
                            glb_User_no & ",GETDATE(),'" & _
                            Replace(Trim(Etkb_special1), "'", " ") & "','" & _
                            Replace(Trim(Etkb_special2), "'", " ") & "','" & _
                            Replace(Trim(Etkb_special3), "'", " ") & "','" & _
                            Replace(Trim(Etkb_evrakno_seri), "'", " ") & "'," & _
                            Etkb_evrakno_sira & "," & _
                            SQLDateTime(Etkb_evrak_tarihi) & ",'" & _
                            Replace(Trim(Etkb_aciklama), "'", " ") & "', " & _
                            Etkb_satirno & ",'" & _
                            Replace(Trim(Etkb_belge_no), "'", " ") & "'," & _
                            SQLDateTime(Etkb_belge_tarih) & "," & _
                            Etkb_EtiketTip & "," & _
                            Etkb_BasimTipi & "," & _
                            Etkb_BasimAdet & "," & _
                            Etkb_DepoNo & ",'" & _
                            Replace(Trim(Etkb_StokKodu), "'", " ") & "'," & _
                            Etkb_RenkNo & "," & _
                            Etkb_BedenNo & ", '" & _
                            Replace(Trim(Etkb_Barkodu), "'", " ") & "'," & _
                            Etkb_BasilacakMiktar & " )" & vbCrLf

            sSQL = sSQLInsert
            ' Same follow-up as UploadToServer: the new row's Etkb_RECid_RECno gets its own key,
            ' and @Etkb_RECno receives @@IDENTITY. An insert that yields 500 leaves @Etkb_RECno at
            ' 500.
            sSQL = sSQL & "UPDATE ETIKETBAS SET Etkb_RECid_RECno=Etkb_RECno WHERE Etkb_RECno=@@IDENTITY" & vbCrLf
            sSQL = sSQL & "SELECT @Etkb_RECno=@@IDENTITY" & vbCrLf
        Else
            ' The update leaves Etkb_create_date untouched and stamps Etkb_lastup_date with
            ' GETDATE(). It then sets @Etkb_RECno to the existing key, so the caller reads the key
            ' from the same variable in both branches.
            sSQLUpdate = "UPDATE ETIKETBAS SET " & _
                            "Etkb_RECid_DBCno = " & Etkb_RECid_DBCno & "," & _
                            "Etkb_RECid_RECno = " & Etkb_RECid_RECno & "," & _
                            "Etkb_SpecRECno = " & Etkb_SpecRECno & "," & _
                            "Etkb_iptal = " & Etkb_iptal & "," & _
                            "Etkb_fileid = " & Etkb_fileid & "," & _
                            "Etkb_hidden = " & Etkb_hidden & "," & _
                            "Etkb_kilitli = " & Etkb_kilitli & "," & _
                            "Etkb_degisti = " & Etkb_degisti & "," & _
                            "Etkb_checksum = " & Etkb_checksum & "," & _
                            "Etkb_create_user = " & Etkb_create_user & "," & _
                            "Etkb_lastup_user = " & Etkb_lastup_user & "," & _
                            "Etkb_lastup_date = GETDATE()," & _
                            "Etkb_special1 = '" & Replace(Trim(Etkb_special1), "'", " ") & "'," & _
                            "Etkb_special2 = '" & Replace(Trim(Etkb_special2), "'", " ") & "'," & _
                            "Etkb_special3 = '" & Replace(Trim(Etkb_special3), "'", " ") & "'," & _
                            "Etkb_evrakno_seri = '" & Replace(Trim(Etkb_evrakno_seri), "'", " ") & "'," & _
                            "Etkb_evrakno_sira = " & Etkb_evrakno_sira & "," & _
                            "Etkb_evrak_tarihi = " & SQLDateTime(Etkb_evrak_tarihi) & "," & _
                            "Etkb_aciklama = '" & Replace(Trim(Etkb_aciklama), "'", " ") & "'," & _
                            "Etkb_satirno = " & Etkb_satirno & "," & _
                            "Etkb_belge_no = '" & Replace(Trim(Etkb_belge_no), "'", " ") & "'," & _
                            "Etkb_belge_tarih = " & SQLDateTime(Etkb_belge_tarih) & "," & _
                            "Etkb_EtiketTip = " & Etkb_EtiketTip & "," & _
                            "Etkb_BasimTipi = " & Etkb_BasimTipi & "," & _
                            "Etkb_BasimAdet = " & Etkb_BasimAdet & "," & _
                            "Etkb_DepoNo = " & Etkb_DepoNo & "," & _
                            "Etkb_StokKodu = '" & Replace(Trim(Etkb_StokKodu), "'", " ") & "'," & _
                            "Etkb_RenkNo = " & Etkb_RenkNo & "," & _
                            "Etkb_BedenNo = " & Etkb_BedenNo & "," & _
                            "Etkb_Barkodu = '" & Replace(Trim(Etkb_Barkodu), "'", " ") & "'," & _
                            "Etkb_BasilacakMiktar = " & Etkb_BasilacakMiktar & _
                            " WHERE Etkb_RECno = " & Etkb_RECno
            sSQL = sSQLUpdate
            sSQL = sSQL & vbCrLf & "SELECT @Etkb_RECno=" & Etkb_RECno & vbCrLf
        End If


        Return sSQL

L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return sSQL
    End Function

    ''' <summary>
    ''' Passes this table's name to DownloadSysObjs. The constructor calls it before
    ''' CreateTable_Local when bDownloadSysObjects is True.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Column list for server work. Select_Online, UploadToServer and Download_All_FromServer pass
    ''' it, filled with current values, to GenerateSelectQuery, GenerateInsertQueryOnline or
    ''' GenerateUpdateQueryOnline. It holds every field except bTransfer, with False as the fifth
    ''' argument where Insert_Local's list has True, and 0 as the date default.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim tmpFieldList As New clsFieldList
        With tmpFieldList
            .Add(New clsFieldL("Etkb_RECno", "int", Etkb_RECno, 0, False, 0))
            .Add(New clsFieldL("Etkb_RECid_DBCno", "int", Etkb_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("Etkb_RECid_RECno", "int", Etkb_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("Etkb_SpecRECno", "int", Etkb_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("Etkb_iptal", "int", Etkb_iptal, 0, False, 0))
            .Add(New clsFieldL("Etkb_fileid", "int", Etkb_fileid, 0, False, 0))
            .Add(New clsFieldL("Etkb_hidden", "int", Etkb_hidden, 0, False, 0))
            .Add(New clsFieldL("Etkb_kilitli", "int", Etkb_kilitli, 0, False, 0))
            .Add(New clsFieldL("Etkb_degisti", "int", Etkb_degisti, 0, False, 0))
            .Add(New clsFieldL("Etkb_checksum", "int", Etkb_checksum, 0, False, 0))
            .Add(New clsFieldL("Etkb_create_user", "int", Etkb_create_user, 0, False, 0))
            .Add(New clsFieldL("Etkb_create_date", "datetime", Etkb_create_date, 0, False, 0))
            .Add(New clsFieldL("Etkb_lastup_user", "int", Etkb_lastup_user, 0, False, 0))
            .Add(New clsFieldL("Etkb_lastup_date", "datetime", Etkb_lastup_date, 0, False, 0))
            .Add(New clsFieldL("Etkb_special1", "nvarchar", Etkb_special1, "", False, 0))
            .Add(New clsFieldL("Etkb_special2", "nvarchar", Etkb_special2, "", False, 0))
            .Add(New clsFieldL("Etkb_special3", "nvarchar", Etkb_special3, "", False, 0))
            .Add(New clsFieldL("Etkb_evrakno_seri", "nvarchar", Etkb_evrakno_seri, "", False, 0))
            .Add(New clsFieldL("Etkb_evrakno_sira", "int", Etkb_evrakno_sira, 0, False, 0))
            .Add(New clsFieldL("Etkb_evrak_tarihi", "datetime", Etkb_evrak_tarihi, 0, False, 0))
            .Add(New clsFieldL("Etkb_aciklama", "nvarchar", Etkb_aciklama, "", False, 0))
            .Add(New clsFieldL("Etkb_satirno", "int", Etkb_satirno, 0, False, 0))
            .Add(New clsFieldL("Etkb_belge_no", "nvarchar", Etkb_belge_no, "", False, 0))
            .Add(New clsFieldL("Etkb_belge_tarih", "datetime", Etkb_belge_tarih, 0, False, 0))
            .Add(New clsFieldL("Etkb_EtiketTip", "int", Etkb_EtiketTip, 0, False, 0))
            .Add(New clsFieldL("Etkb_BasimTipi", "int", Etkb_BasimTipi, 0, False, 0))
            .Add(New clsFieldL("Etkb_BasimAdet", "int", Etkb_BasimAdet, 0, False, 0))
            .Add(New clsFieldL("Etkb_DepoNo", "int", Etkb_DepoNo, 0, False, 0))
            .Add(New clsFieldL("Etkb_StokKodu", "nvarchar", Etkb_StokKodu, "", False, 0))
            .Add(New clsFieldL("Etkb_RenkNo", "int", Etkb_RenkNo, 0, False, 0))
            .Add(New clsFieldL("Etkb_BedenNo", "int", Etkb_BedenNo, 0, False, 0))
            .Add(New clsFieldL("Etkb_Barkodu", "nvarchar", Etkb_Barkodu, "", False, 0))
            .Add(New clsFieldL("Etkb_BasilacakMiktar", "int", Etkb_BasilacakMiktar, 0, False, 0))
        End With

        Return tmpFieldList
    End Function

    'This function is used for creating local table
    'The clsFieldList object holds the default field sizes
    Private Function DefaultFieldList() As clsFieldList
        ' Sizes include 40 for Etkb_aciklama, 25 for Etkb_StokKodu and Etkb_Barkodu, and 15 for
        ' Etkb_belge_no. Text defaults are given as the SQL literal '' instead of an empty string.
        Dim tmpFieldList As New clsFieldList
        With tmpFieldList
            .Add(New clsFieldL("Etkb_RECno", "int", Etkb_RECno, 0, True, 4))
            .Add(New clsFieldL("Etkb_RECid_DBCno", "int", Etkb_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("Etkb_RECid_RECno", "int", Etkb_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("Etkb_SpecRECno", "int", Etkb_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("Etkb_iptal", "int", Etkb_iptal, 0, True, 2))
            .Add(New clsFieldL("Etkb_fileid", "int", Etkb_fileid, 0, True, 2))
            .Add(New clsFieldL("Etkb_hidden", "int", Etkb_hidden, 0, True, 2))
            .Add(New clsFieldL("Etkb_kilitli", "int", Etkb_kilitli, 0, True, 2))
            .Add(New clsFieldL("Etkb_degisti", "int", Etkb_degisti, 0, True, 2))
            .Add(New clsFieldL("Etkb_checksum", "int", Etkb_checksum, 0, True, 4))
            .Add(New clsFieldL("Etkb_create_user", "int", Etkb_create_user, 0, True, 2))
            .Add(New clsFieldL("Etkb_create_date", "datetime", Etkb_create_date, 0, True, 16))
            .Add(New clsFieldL("Etkb_lastup_user", "int", Etkb_lastup_user, 0, True, 2))
            .Add(New clsFieldL("Etkb_lastup_date", "datetime", Etkb_lastup_date, 0, True, 16))
            .Add(New clsFieldL("Etkb_special1", "nvarchar", Etkb_special1, "''", True, 4))
            .Add(New clsFieldL("Etkb_special2", "nvarchar", Etkb_special2, "''", True, 4))
            .Add(New clsFieldL("Etkb_special3", "nvarchar", Etkb_special3, "''", True, 4))
            .Add(New clsFieldL("Etkb_evrakno_seri", "nvarchar", Etkb_evrakno_seri, "''", True, 4))
            .Add(New clsFieldL("Etkb_evrakno_sira", "int", Etkb_evrakno_sira, 0, True, 4))
            .Add(New clsFieldL("Etkb_evrak_tarihi", "datetime", Etkb_evrak_tarihi, 0, True, 16))
            .Add(New clsFieldL("Etkb_aciklama", "nvarchar", Etkb_aciklama, "''", True, 40))
            .Add(New clsFieldL("Etkb_satirno", "int", Etkb_satirno, 0, True, 4))
            .Add(New clsFieldL("Etkb_belge_no", "nvarchar", Etkb_belge_no, "''", True, 15))
            .Add(New clsFieldL("Etkb_belge_tarih", "datetime", Etkb_belge_tarih, 0, True, 16))
            .Add(New clsFieldL("Etkb_EtiketTip", "int", Etkb_EtiketTip, 0, True, 1))
            .Add(New clsFieldL("Etkb_BasimTipi", "int", Etkb_BasimTipi, 0, True, 1))
            .Add(New clsFieldL("Etkb_BasimAdet", "int", Etkb_BasimAdet, 0, True, 2))
            .Add(New clsFieldL("Etkb_DepoNo", "int", Etkb_DepoNo, 0, True, 4))
            .Add(New clsFieldL("Etkb_StokKodu", "nvarchar", Etkb_StokKodu, "''", True, 25))
            .Add(New clsFieldL("Etkb_RenkNo", "int", Etkb_RenkNo, 0, True, 4))
            .Add(New clsFieldL("Etkb_BedenNo", "int", Etkb_BedenNo, 0, True, 4))
            .Add(New clsFieldL("Etkb_Barkodu", "nvarchar", Etkb_Barkodu, "''", True, 25))
            .Add(New clsFieldL("Etkb_BasilacakMiktar", "int", Etkb_BasilacakMiktar, 0, True, 2))

        End With

        Return tmpFieldList
    End Function

    ''' <summary>
    ''' Copies the reader's current row into cETIKETBAS. Select_Online passes Me, and
    ''' Download_All_FromServer passes a fresh object per row. Under On Error Resume Next, a missing
    ''' column or a failed conversion skips only that assignment and keeps the target's previous
    ''' value. NULLs take the declaration defaults, and bTransfer is never read.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cETIKETBAS As clsETIKETBAS)
        On Error Resume Next

        With cETIKETBAS
            .Etkb_RECno = IfDBNull(dr("Etkb_RECno"), 0)
            .Etkb_RECid_DBCno = IfDBNull(dr("Etkb_RECid_DBCno"), 0)
            .Etkb_RECid_RECno = IfDBNull(dr("Etkb_RECid_RECno"), 0)
            .Etkb_SpecRECno = IfDBNull(dr("Etkb_SpecRECno"), 0)
            .Etkb_iptal = IfDBNull(dr("Etkb_iptal"), 0)
            .Etkb_fileid = IfDBNull(dr("Etkb_fileid"), 0)
            .Etkb_hidden = IfDBNull(dr("Etkb_hidden"), 0)
            .Etkb_kilitli = IfDBNull(dr("Etkb_kilitli"), 0)
            .Etkb_degisti = IfDBNull(dr("Etkb_degisti"), 0)
            .Etkb_checksum = IfDBNull(dr("Etkb_checksum"), 0)
            .Etkb_create_user = IfDBNull(dr("Etkb_create_user"), 0)
            .Etkb_create_date = IfDBNull(dr("Etkb_create_date"), DateSerial(1900, 1, 1))
            .Etkb_lastup_user = IfDBNull(dr("Etkb_lastup_user"), 0)
            .Etkb_lastup_date = IfDBNull(dr("Etkb_lastup_date"), DateSerial(1900, 1, 1))
            .Etkb_special1 = IfDBNull(dr("Etkb_special1"), "")
            .Etkb_special2 = IfDBNull(dr("Etkb_special2"), "")
            .Etkb_special3 = IfDBNull(dr("Etkb_special3"), "")
            .Etkb_evrakno_seri = IfDBNull(dr("Etkb_evrakno_seri"), "")
            .Etkb_evrakno_sira = IfDBNull(dr("Etkb_evrakno_sira"), 0)
            .Etkb_evrak_tarihi = IfDBNull(dr("Etkb_evrak_tarihi"), DateSerial(1900, 1, 1))
            .Etkb_aciklama = IfDBNull(dr("Etkb_aciklama"), "")
            .Etkb_satirno = IfDBNull(dr("Etkb_satirno"), 0)
            .Etkb_belge_no = IfDBNull(dr("Etkb_belge_no"), "")
            .Etkb_belge_tarih = IfDBNull(dr("Etkb_belge_tarih"), DateSerial(1900, 1, 1))
            .Etkb_EtiketTip = IfDBNull(dr("Etkb_EtiketTip"), 0)
            .Etkb_BasimTipi = IfDBNull(dr("Etkb_BasimTipi"), 0)
            .Etkb_BasimAdet = IfDBNull(dr("Etkb_BasimAdet"), 0)
            .Etkb_DepoNo = IfDBNull(dr("Etkb_DepoNo"), 0)
            .Etkb_StokKodu = IfDBNull(dr("Etkb_StokKodu"), "")
            .Etkb_RenkNo = IfDBNull(dr("Etkb_RenkNo"), 0)
            .Etkb_BedenNo = IfDBNull(dr("Etkb_BedenNo"), 0)
            .Etkb_Barkodu = IfDBNull(dr("Etkb_Barkodu"), "")
            .Etkb_BasilacakMiktar = IfDBNull(dr("Etkb_BasilacakMiktar"), 0)

        End With
    End Sub

End Class
