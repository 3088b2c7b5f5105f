#Region " Imports "
Imports CyneTec.modDefinitions
Imports CyneTec.modDatabase
Imports CyneTec.modUtility
Imports CyneTec.modMain
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
#End Region

''' <summary>
''' Maps one row of the STOK_ANA_GRUPLARI table to public fields. It moves that row between a local
''' SQL Server Compact database (dbConnCE) and a remote SQL Server (dbConn); both connections come
''' from the imported modules.
''' </summary>
Public Class clsSTOK_ANA_GRUPLARI
    Implements IDisposable

    ''' <summary>
    ''' san_RECno is the value every local select, update and delete filters on. Zero means the
    ''' record has no number yet: Insert_Local then assigns the next local number, and
    ''' UploadToServer inserts instead of updating.
    ''' </summary>
    Public san_RECno As Long = 0
    Public san_RECid_DBCno As Integer = 0
    Public san_RECid_RECno As Long = 0
    Public san_SpecRECno As Long = 0
    Public san_iptal As Long = 0
    Public san_fileid As Integer = 0
    Public san_hidden As Long = 0
    Public san_kilitli As Long = 0
    Public san_degisti As Long = 0
    Public san_checksum As Long = 0
    Public san_create_user As Integer = 0
    ''' <summary>
    ''' Date fields start at 1 January 1900, the same value Select_Local and LoadFrom_SQLDataReader
    ''' put in for NULL dates. An unread record and a record with NULL dates therefore hold the same
    ''' date.
    ''' </summary>
    Public san_create_date As Date = DateSerial(1900, 1, 1)
    Public san_lastup_user As Integer = 0
    Public san_lastup_date As Date = DateSerial(1900, 1, 1)
    Public san_special1 As String = ""
    Public san_special2 As String = ""
    Public san_special3 As String = ""
    Public san_kod As String = ""
    Public san_isim As String = ""

    ''' <summary>
    ''' bTransfer is a column only the local table gets (CreateTable_Local adds it with default 0).
    ''' Insert_Local and Update_Local write it, but LoadFieldList leaves it out, so it is never sent
    ''' to or read from the server.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Table name used for the create, select and insert text built here. Several other queries
    ''' spell the same name out literally, so a rename has to touch both.
    ''' </summary>
    Dim pTABLENAME As String = "STOK_ANA_GRUPLARI"
    ''' <summary>
    ''' sFilter is appended verbatim after "WHERE 1=1" in Download_All_FromServer, so it must be
    ''' empty or start with AND. That method also appends its own conditions, which then stay on
    ''' this instance for later calls.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Only resets each field to its type's default; no connection, command or reader is held here
    ''' to release.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        san_RECno = Nothing
        san_RECid_DBCno = Nothing
        san_RECid_RECno = Nothing
        san_SpecRECno = Nothing
        san_iptal = Nothing
        san_fileid = Nothing
        san_hidden = Nothing
        san_kilitli = Nothing
        san_degisti = Nothing
        san_checksum = Nothing
        san_create_user = Nothing
        san_create_date = Nothing
        san_lastup_user = Nothing
        san_lastup_date = Nothing
        san_special1 = Nothing
        san_special2 = Nothing
        san_special3 = Nothing
        san_kod = Nothing
        san_isim = Nothing

        bTransfer = Nothing

        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Creates the local table from the column metadata stored in sysobjectsce and syscolumnsce for
    ''' this table name. It prepends an identity MID key and appends bTransfer, then hands the
    ''' result to AddColumnsFromDefaultFieldList.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
On Error GoTo hata
        Dim sysCols As ArrayList = New ArrayList
        Dim scm As SqlCeCommand = New SqlCeCommand
        Dim tmpSysCol As clsSyscolumns
        Dim i As Integer
        Dim objectID As Long
        Dim scr As SqlCeDataReader

            With scm
                .Connection = dbConnCE

                .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
                ' When no row matches, ExecuteScalar returns Nothing, which converts to 0. The
                ' column query then finds nothing, and the table is created with only MID and
                ' bTransfer.
                objectID = scm.ExecuteScalar

                .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & objectID
                scr = .ExecuteReader()

                'clms geçici olarak eklenir
                While scr.Read
                    ' Each metadata row becomes a clsSyscolumns with its name, type code and
                    ' length, kept so the loop below can emit the column definitions.
                    tmpSysCol = New clsSyscolumns
                    tmpSysCol.columnName = scr("name")
                    tmpSysCol.xtype = scr("xtype")
                    tmpSysCol.length = scr("length")
                    sysCols.Add(tmpSysCol)
                End While
                scr.Close()
                scr.Dispose()

                ' Example: if GetADOTypeCE maps a column san_kod to nvarchar and its length is 25,
                ' the text becomes "CREATE TABLE STOK_ANA_GRUPLARI(MID int IDENTITY(1, 1) PRIMARY
                ' KEY,san_kod nvarchar(25) NULL," and then continues with the next column.
                .CommandText = "CREATE TABLE " & pTABLENAME & "("
                .CommandText += "MID int IDENTITY(1, 1) PRIMARY KEY,"
                For i = 0 To sysCols.Count - 1
                    tmpSysCol = CType(sysCols.Item(i), clsSyscolumns)
                    .CommandText += tmpSysCol.columnName & " " & GetADOTypeCE(tmpSysCol.xtype)
                    ' Only nvarchar columns get a length suffix; UCase makes the comparison
                    ' independent of how GetADOTypeCE capitalises the type.
                    If UCase(GetADOTypeCE(tmpSysCol.xtype)) = "NVARCHAR" Then
                        .CommandText += "(" & tmpSysCol.length & ")"
                    End If
                    .CommandText += " NULL,"
                Next
                ' This last column closes the list, which is why every loop pass can end its
                ' column with a comma.
                .CommandText += "bTransfer int DEFAULT 0 NULL)"
                .Connection = dbConnCE
                .ExecuteNonQuery()
            End With

        ' Runs after CREATE TABLE, so DefaultFieldList is offered even when syscolumnsce had no
        ' rows for this table.
        AddColumnsFromDefaultFieldList(pTABLENAME, sysCols, DefaultFieldList)

        Return True
        ' Any error above lands here. The reader is closed if it was opened, and False is
        ' returned, so a failed lookup and a failed CREATE look the same to the caller.
        hata:
        If Not scr Is Nothing Then scr.Close()
        Return False
    End Function
    ''' <summary>
    ''' Writes the current field values as a new local row and returns True, or False when the query
    ''' text is empty or any step fails.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim scr As SqlCeDataReader
        On Error GoTo Hata_Renamed

        Dim bSonuc As Boolean = False

        Dim FL As clsFieldList = New clsFieldList
        Dim scm As SqlCeCommand = New SqlCeCommand

        ' With no number set, the new number is the local MAX(san_RECno) plus one. Example: a
        ' local maximum of 41 gives 42. An empty table yields NULL, leaves san_RECno at 0 and so
        ' gives 1.
        If san_RECno = 0 Then
            With scm
                .Connection = dbConnCE

                .CommandText = "SELECT MAX(san_RECno) as MAXID FROM STOK_ANA_GRUPLARI WHERE 1=1 "
                scr = .ExecuteReader()
                If scr.Read Then
                    If Not IsDBNull(scr("MAXID")) Then san_RECno = scr("MAXID")
                End If

                scr.Close()
                scr.Dispose()

                san_RECno = san_RECno + 1
            End With

        End If

        ' The local insert list includes bTransfer, unlike LoadFieldList, and passes its default
        ' values as strings.
        With FL
            .Add(New clsFieldL("san_RECno", "int", san_RECno, "0", True, 0))
            .Add(New clsFieldL("san_RECid_DBCno", "int", san_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("san_RECid_RECno", "int", san_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("san_SpecRECno", "int", san_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("san_iptal", "int", san_iptal, "0", True, 0))
            .Add(New clsFieldL("san_fileid", "int", san_fileid, "0", True, 0))
            .Add(New clsFieldL("san_hidden", "int", san_hidden, "0", True, 0))
            .Add(New clsFieldL("san_kilitli", "int", san_kilitli, "0", True, 0))
            .Add(New clsFieldL("san_degisti", "int", san_degisti, "0", True, 0))
            .Add(New clsFieldL("san_checksum", "int", san_checksum, "0", True, 0))
            .Add(New clsFieldL("san_create_user", "int", san_create_user, "0", True, 0))
            .Add(New clsFieldL("san_create_date", "datetime", san_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("san_lastup_user", "int", san_lastup_user, "0", True, 0))
            .Add(New clsFieldL("san_lastup_date", "datetime", san_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("san_special1", "nvarchar", san_special1, "", True, 0))
            .Add(New clsFieldL("san_special2", "nvarchar", san_special2, "", True, 0))
            .Add(New clsFieldL("san_special3", "nvarchar", san_special3, "", True, 0))
            .Add(New clsFieldL("san_kod", "nvarchar", san_kod, "", True, 0))
            .Add(New clsFieldL("san_isim", "nvarchar", san_isim, "", True, 0))
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))
        End With

        Dim sSQL As String

        sSQL = GenerateInsertQuery(pTABLENAME, FL)

        ' An empty query from GenerateInsertQuery is handled like an error: nothing runs and the
        ' method returns False.
        If sSQL = String.Empty Then
            GoTo Hata_Renamed
        End If

        With scm
            .CommandText = sSQL
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
        Hata_Renamed:
        ' The reader is only assigned when a number had to be computed; otherwise it is Nothing
        ' and skipped.
        If Not scr Is Nothing Then scr.Close()
        Return False
    End Function
    ''' <summary>
    ''' Rewrites every column of the local rows whose san_RECno equals the field, including
    ''' san_RECno with its own value. Strings are trimmed and apostrophes become spaces, so " A'1 "
    ''' is stored as "A 1". There is no On Error here, so a failing command raises to the caller;
    ''' otherwise the result is True even when no row matched.
    ''' </summary>
    Public Function Update_Local() As Boolean

        Dim bSonuc As Boolean = False

        Dim scmUpdate As SqlCeCommand = New SqlCeCommand

        With scmUpdate
            .Connection = dbConnCE
            .CommandText = "UPDATE STOK_ANA_GRUPLARI SET san_RECno = " & san_RECno & ",san_RECid_DBCno = " & san_RECid_DBCno & ",san_RECid_RECno = " & san_RECid_RECno & ",san_SpecRECno = " & san_SpecRECno & ",san_iptal = " & san_iptal & ",san_fileid = " & san_fileid & ",san_hidden = " & san_hidden & ",san_kilitli = " & san_kilitli & ",san_degisti = " & san_degisti & ",san_checksum = " & san_checksum & ",san_create_user = " & san_create_user & ",san_create_date = " & SQLDateTime(san_create_date) & ",san_lastup_user = " & san_lastup_user & ",san_lastup_date = " & SQLDateTime(san_lastup_date) & ",san_special1 = '" & Replace(Trim(san_special1), "'", " ") & "',san_special2 = '" & Replace(Trim(san_special2), "'", " ") & "',san_special3 = '" & Replace(Trim(san_special3), "'", " ") & "',san_kod = '" & Replace(Trim(san_kod), "'", " ") & "',san_isim = '" & Replace(Trim(san_isim), "'", " ") & "' ,bTransfer = " & bTransfer & " WHERE san_RECno = " & san_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With

        bSonuc = True
        Return bSonuc
    End Function

    ''' <summary>
    ''' Removes every local row whose san_RECno equals the field; with san_RECno 0 it targets rows
    ''' numbered 0.
    ''' </summary>
    Sub Delete_Local()
        Dim scmDelete As SqlCeCommand = New SqlCeCommand
        With scmDelete
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_ANA_GRUPLARI WHERE san_RECno = " & san_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Fills this instance from the local row with the current san_RECno. When the local connection
    ''' is not open it returns False without touching any field. When no row matches, the fields
    ''' stay unchanged and the result is still True.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim scm As SqlCeCommand = New SqlCeCommand, scr As SqlCeDataReader
        Dim bSonuc As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With scm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_ANA_GRUPLARI WHERE san_RECno = " & san_RECno
            scr = .ExecuteReader()
            If scr.Read Then
                san_RECno = IfDBNull(scr("san_RECno"), 0)
                san_RECid_DBCno = IfDBNull(scr("san_RECid_DBCno"), 0)
                san_RECid_RECno = IfDBNull(scr("san_RECid_RECno"), 0)
                san_SpecRECno = IfDBNull(scr("san_SpecRECno"), 0)
                san_iptal = IfDBNull(scr("san_iptal"), 0)
                san_fileid = IfDBNull(scr("san_fileid"), 0)
                san_hidden = IfDBNull(scr("san_hidden"), 0)
                san_kilitli = IfDBNull(scr("san_kilitli"), 0)
                san_degisti = IfDBNull(scr("san_degisti"), 0)
                san_checksum = IfDBNull(scr("san_checksum"), 0)
                san_create_user = IfDBNull(scr("san_create_user"), 0)
                san_create_date = IfDBNull(scr("san_create_date"), DateSerial(1900, 1, 1))
                san_lastup_user = IfDBNull(scr("san_lastup_user"), 0)
                san_lastup_date = IfDBNull(scr("san_lastup_date"), DateSerial(1900, 1, 1))
                san_special1 = IfDBNull(scr("san_special1"), "")
                san_special2 = IfDBNull(scr("san_special2"), "")
                san_special3 = IfDBNull(scr("san_special3"), "")
                san_kod = IfDBNull(scr("san_kod"), "")
                san_isim = IfDBNull(scr("san_isim"), "")

                ' bTransfer is read without the NULL fallback used for the other columns;
                ' CreateTable_Local gives this column a default of 0.
                bTransfer = scr("bTransfer")
            End If
            scr.Close()
            scr.Dispose()
            .Dispose()

        End With
        bSonuc = True
        Return bSonuc
    End Function

    ''' <summary>
    ''' Reads the server row with this san_RECno into this instance. It opens the server connection
    ''' when it is closed, and bConnExist makes sure only a connection opened here is closed again,
    ''' on both the success and the error path.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo hata

        Dim scmTemp As SqlCommand = New SqlCommand
        Dim FL As clsFieldList = New clsFieldList
        Dim scrTemp As SqlDataReader
        Dim bSonuc As Boolean = False
        Dim bConnExist As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bConnExist = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnExist = True
        End If
        ' LoadFieldList decides which columns the generated SELECT requests, so bTransfer is
        ' neither queried nor changed.
        FL = LoadFieldList()
        With scmTemp
            .CommandText = GenerateSelectQuery(pTABLENAME, FL) & "WHERE san_RECno = " & san_RECno
            .Connection = dbConn
            scrTemp = .ExecuteReader
        End With
        ' If several server rows match, each overwrites the same fields, so the last one read is
        ' what remains.
        While scrTemp.Read
            LoadFrom_SQLDataReader(scrTemp, Me)
        End While
        scrTemp.Close()

        bSonuc = True
        If Not bConnExist Then
            StopDBConn()
        End If
        Return bSonuc
        hata:
        If Not IsNothing(scrTemp) Then scrTemp.Close()
        If Not bConnExist Then
            StopDBConn()
        End If
        Return bSonuc
    End Function

    ''' <summary>
    ''' Sends this instance to the server inside the caller's transaction trans: san_RECno 0 inserts
    ''' a new row, any other value updates that row. Committing or rolling back trans is left to its
    ''' owner.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo hata

        Dim bConnExist As Boolean, bInsert As Boolean
        Dim scmTemp As SqlCommand = New SqlCommand, scrTemp As SqlDataReader
        Dim sSQL As String
        Dim bSonuc As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bConnExist = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnExist = True
        End If

        With scmTemp
            .Connection = dbConn
            .Transaction = trans

            ' The choice between insert and update depends only on whether san_RECno is zero.
            bInsert = True
            If san_RECno = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If

            If bInsert Then

                sSQL = GenerateInsertQueryOnline(pTABLENAME, "san_", LoadFieldList())
                If sSQL = String.Empty Then
                    GoTo hata
                End If

                With scmTemp
                    .CommandText = sSQL
                    .ExecuteNonQuery()
                End With

                ' After the insert, @@IDENTITY holds the identity just generated on this
                ' connection, which this code treats as the new row's san_RECno. The UPDATE copies
                ' it into san_RECid_RECno; it does not insert, so the following SELECT still sees
                ' the same @@IDENTITY.
                scmTemp.CommandText = "UPDATE STOK_ANA_GRUPLARI SET san_RECid_RECno=san_RECno WHERE san_RECno=@@IDENTITY"
                scmTemp.ExecuteNonQuery()
                scmTemp.CommandText = "select @@IDENTITY as RECid"
                scrTemp = scmTemp.ExecuteReader
                If scrTemp.Read Then
                    ' The instance takes the server's new number, so a second call on the same
                    ' instance updates instead of inserting again.
                    san_RECno = scrTemp("RECid")
                End If
                scrTemp.Close()

            Else 'Update
                sSQL = GenerateUpdateQueryOnline(pTABLENAME, "san_", LoadFieldList())

                If sSQL = String.Empty Then
                    GoTo hata
                End If

                With scmTemp
                    ' Example: san_RECno 42 appends " WHERE san_RECno = 42" to the generated
                    ' update text.
                    .CommandText = sSQL & " WHERE san_RECno = " & san_RECno
                    .ExecuteNonQuery()
                End With
            End If
        End With

        If Not bConnExist Then
            StopDBConn()
        End If

        Return True
        ' Shows the error number and description, closes the reader if it was opened and the
        ' server connection if this call opened it, then returns False.
        hata:
        bSonuc = False
        If Not IsNothing(scrTemp) Then scrTemp.Close()
        If Not bConnExist Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bSonuc
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. With both flags False it
    ''' empties the local table and inserts every server row. With bKaldigiYerdenDevanEt True and
    ''' bOnlyModified False it keeps local rows and fetches only numbers above the local maximum.
    ''' With bOnlyModified True it fetches rows changed since the latest local change date, updating
    ''' rows that exist locally and inserting the rest.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo hata

        Dim bInsert As Boolean
        Dim Scm As SqlCommand = New SqlCommand, cmdDelete As SqlCeCommand = New SqlCeCommand
        Dim cmdGetMaxDate As SqlCeCommand = New SqlCeCommand, cmdLocalTestExists As SqlCeCommand
        Dim scr As SqlDataReader
        Dim sdrMaxDate As SqlCeDataReader, sdrCheck As SqlCeDataReader
        Dim FL As clsFieldList = New clsFieldList
        Dim loc_cSTOK_ANA_GRUPLARI As clsSTOK_ANA_GRUPLARI  'Temp record 
        Dim bSonuc As Boolean = False
        Dim bConnExist As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bConnExist = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnExist = True
        End If

        If bOnlyModified = False Then
            cmdDelete.Connection = dbConnCE
            If bKaldigiYerdenDevanEt = False Then
                cmdDelete.CommandText = "DELETE FROM STOK_ANA_GRUPLARI"
                cmdDelete.ExecuteNonQuery()
            Else
                cmdDelete.CommandText = "SELECT MAX(san_RECno) as MAX_RECno FROM STOK_ANA_GRUPLARI WHERE 1=1 "
                sdrCheck = cmdDelete.ExecuteReader
                If sdrCheck.Read Then
                    ' Example: a local maximum of 120 with an empty sFilter gives "AND san_RECno >
                    ' 120"; an empty local table gives "AND san_RECno > 0".
                    sFilter = sFilter & "AND san_RECno > " & IfDBNull(sdrCheck("MAX_RECno"), 0)
                End If
                sdrCheck.Close()
                sdrCheck.Dispose()
            End If
            cmdDelete.Dispose()
        Else
            cmdGetMaxDate.Connection = dbConnCE
            ' The latest local date is taken under the current sFilter. The >= comparison
            ' refetches rows changed at exactly that moment; the existence check below updates
            ' them rather than adding them twice. An empty local table leaves sFilter unchanged.
            cmdGetMaxDate.CommandText = "SELECT MAX(san_lastup_date) as MAX_EditDate FROM STOK_ANA_GRUPLARI WHERE 1=1 " & sFilter
            sdrMaxDate = cmdGetMaxDate.ExecuteReader
            If sdrMaxDate.Read Then
                If Not IsDBNull(sdrMaxDate("MAX_EditDate")) Then
                    sFilter = sFilter & " AND san_lastup_date>=" & SQLDateTime(sdrMaxDate("MAX_EditDate")) & " "
                End If
            End If
            sdrMaxDate.Close()
            sdrMaxDate.Dispose()
            cmdGetMaxDate.Dispose()
        End If

        With Scm
            .Connection = dbConn
            ' The count only feeds glb_ProsesMaxRecord, which with glb_ProsesActiveRecord gives
            ' other code a progress position.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_ANA_GRUPLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            scr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If scr.Read Then
                glb_ProsesMaxRecord = IfDBNull(scr("ToplamKayit"), 0)
            End If
            scr.Close()

            FL = LoadFieldList()
            .CommandText = GenerateSelectQuery(pTABLENAME, FL) & " WHERE 1 = 1 " & sFilter

            ' Modified rows arrive in change-date order, then by number; the other modes read in
            ' number order.
            If bOnlyModified Then
                .CommandText = .CommandText & "  ORDER BY san_lastup_date,san_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY san_RECno "
            End If

            scr = .ExecuteReader

            While scr.Read()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Each row gets a fresh instance built with bNoControl True, so its constructor
                ' skips the table check and table creation.
                loc_cSTOK_ANA_GRUPLARI = New clsSTOK_ANA_GRUPLARI(True, False)
                LoadFrom_SQLDataReader(scr, loc_cSTOK_ANA_GRUPLARI)

                ' Rows are inserted directly when sFilter is empty or in resume mode, because then
                ' the local table was just emptied or holds only lower numbers. Example: modified
                ' mode against an empty local table leaves sFilter empty, so every row is inserted
                ' without a lookup. Otherwise each row is looked up locally by san_RECno first.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And bOnlyModified = False) Then
                    loc_cSTOK_ANA_GRUPLARI.Insert_Local()
                Else
                    bInsert = True
                    cmdLocalTestExists = New SqlCeCommand
                    cmdLocalTestExists.Connection = dbConnCE
                    cmdLocalTestExists.CommandText = "SELECT san_RECno FROM STOK_ANA_GRUPLARI WHERE san_RECno=" & loc_cSTOK_ANA_GRUPLARI.san_RECno
                    sdrCheck = cmdLocalTestExists.ExecuteReader
                    If sdrCheck.Read Then
                        bInsert = False
                    End If
                    sdrCheck.Close()
                    sdrCheck.Dispose()
                    cmdLocalTestExists.Dispose()

                    If bInsert Then
                        loc_cSTOK_ANA_GRUPLARI.Insert_Local()
                    Else
                        loc_cSTOK_ANA_GRUPLARI.Update_Local()
                    End If

                End If

                ' DoEvents keeps the UI responsive and lets glb_ProsesCanceled be set while the
                ' loop runs. A cancel stops after the current row, and the method still closes the
                ' reader and returns True.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit While
            End While

            scr.Close()

            bSonuc = True
            If Not bConnExist Then
                StopDBConn()
            End If

        End With

        Return bSonuc
        ' Closes whichever readers were opened, and the server connection if this call opened it,
        ' then returns False.
        hata:
        If Not IsNothing(scr) Then scr.Close()
        If Not IsNothing(sdrCheck) Then sdrCheck.Close()
        If Not IsNothing(sdrMaxDate) Then sdrMaxDate.Close()
        If Not bConnExist Then
            StopDBConn()
        End If

        Return bSonuc
    End Function

    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA lists it, and does nothing when the local
    ''' connection is not open.
    ''' </summary>
    Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExist As Boolean
        Dim cmdTest As SqlCeCommand = New SqlCeCommand
        bTableExist = False
        With cmdTest
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_ANA_GRUPLARI'"
            Dim Scr As SqlCeDataReader
            Scr = .ExecuteReader()
            If Scr.Read Then
                bTableExist = True
            End If

            Scr.Close()
            Scr.Dispose()

            .Dispose()
        End With

        If bTableExist Then
            Dim cmdTemp As SqlCeCommand = New SqlCeCommand
            With cmdTemp
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_ANA_GRUPLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Unless bNoControl is True or the local connection is closed, ensures the local table exists
    ''' and creates it when missing. When requested, DownloadSysObjects runs before that creation
    ''' and also when the table already exists.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExist As Boolean
        Dim cmdTest As SqlCeCommand = New SqlCeCommand
        bTableExist = False
        With cmdTest
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            Dim Scr As SqlCeDataReader
            Scr = .ExecuteReader()
            If Scr.Read Then
                bTableExist = True
            End If

            Scr.Close()
            Scr.Dispose()

            .Dispose()
        End With

        If bDownloadSysObjects Then DownloadSysObjects()

        If Not bTableExist Then
            CreateTable_Local()
        End If
    End Sub
    Public Function UploadToServerQuery() As String
        On Error GoTo hata

        Dim Sonuc As String

        Sonuc = ""


        If san_RECno = 0 Then
            ' Text accumulates in the function's own return value, which starts empty, through the
            ' += steps.
            UploadToServerQuery += "INSERT INTO STOK_ANA_GRUPLARI (san_RECid_DBCno,san_RECid_RECno,san_SpecRECno,san_iptal,san_fileid,san_hidden,san_kilitli, san_degisti,san_checksum,san_create_user,san_create_date,san_lastup_user,san_lastup_date,san_special1, san_special2,san_special3,san_kod,san_isim) VALUES (" & san_RECid_DBCno & "," & san_RECid_RECno & "," & san_SpecRECno & "," & san_iptal & "," & san_fileid & "," & san_hidden & "," & san_kilitli & "," & san_degisti & "," & san_checksum & "," & glb_User_no & ", " & SQLDateTime(san_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim(san_special1), "'", " ") & "','" & Replace(Trim(san_special2), "'", " ") & "','" & Replace(Trim(san_special3), "'", " ") & "','" & Replace(Trim(san_kod), "'", " ") & "','" & Replace(Trim(san_isim), "'", " ") & "' )" & vbNewLine
            UploadToServerQuery += "UPDATE STOK_ANA_GRUPLARI SET san_RECid_RECno=san_RECno WHERE san_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery += "SELECT @san_RECno=@@IDENTITY" & vbNewLine
        Else
            UploadToServerQuery = "UPDATE STOK_ANA_GRUPLARI SET san_RECid_DBCno = " & san_RECid_DBCno & ",san_RECid_RECno = " & san_RECid_RECno & ",san_SpecRECno = " & san_SpecRECno & ",san_iptal = " & san_iptal & ",san_fileid = " & san_fileid & ",san_hidden = " & san_hidden & ",san_kilitli = " & san_kilitli & ",san_degisti = " & san_degisti & ",san_checksum = " & san_checksum & ",san_create_user = " & san_create_user & ",san_lastup_user = " & san_lastup_user & ",san_lastup_date = GETDATE(),san_special1 = '" & Replace(Trim(san_special1), "'", " ") & "',san_special2 = '" & Replace(Trim(san_special2), "'", " ") & "',san_special3 = '" & Replace(Trim(san_special3), "'", " ") & "',san_kod = '" & Replace(Trim(san_kod), "'", " ") & "',san_isim = '" & Replace(Trim(san_isim), "'", " ") & "' WHERE san_RECno = " & san_RECno
            UploadToServerQuery += vbNewLine & "SELECT @san_RECno=" & san_RECno & vbNewLine

        End If

        ' Returns the accumulated text. On error a message box appears and Sonuc, which is never
        ' changed from "", is returned.
        Exit Function
        hata:

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return Sonuc
    End Function

    ''' <summary>
    ''' Passes this table's name to DownloadSysObjs; the constructor calls this before
    ''' CreateTable_Local when bDownloadSysObjects is True.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Field list for the server queries in Select_Online, UploadToServer and
    ''' Download_All_FromServer. It holds every san_ column with its current value and no bTransfer,
    ''' matching the columns LoadFrom_SQLDataReader reads back.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim FL As clsFieldList
        FL = New clsFieldList
        With FL
            .Add(New clsFieldL("san_RECno", "int", san_RECno, 0, False, 0))
            .Add(New clsFieldL("san_RECid_DBCno", "int", san_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("san_RECid_RECno", "int", san_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("san_SpecRECno", "int", san_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("san_iptal", "int", san_iptal, 0, False, 0))
            .Add(New clsFieldL("san_fileid", "int", san_fileid, 0, False, 0))
            .Add(New clsFieldL("san_hidden", "int", san_hidden, 0, False, 0))
            .Add(New clsFieldL("san_kilitli", "int", san_kilitli, 0, False, 0))
            .Add(New clsFieldL("san_degisti", "int", san_degisti, 0, False, 0))
            .Add(New clsFieldL("san_checksum", "int", san_checksum, 0, False, 0))
            .Add(New clsFieldL("san_create_user", "int", san_create_user, 0, False, 0))
            .Add(New clsFieldL("san_create_date", "datetime", san_create_date, 0, False, 0))
            .Add(New clsFieldL("san_lastup_user", "int", san_lastup_user, 0, False, 0))
            .Add(New clsFieldL("san_lastup_date", "datetime", san_lastup_date, 0, False, 0))
            .Add(New clsFieldL("san_special1", "nvarchar", san_special1, "", False, 0))
            .Add(New clsFieldL("san_special2", "nvarchar", san_special2, "", False, 0))
            .Add(New clsFieldL("san_special3", "nvarchar", san_special3, "", False, 0))
            .Add(New clsFieldL("san_kod", "nvarchar", san_kod, "", False, 0))
            .Add(New clsFieldL("san_isim", "nvarchar", san_isim, "", False, 0))
        End With

        Return FL
    End Function
    ''' <summary>
    ''' Field list given to AddColumnsFromDefaultFieldList when the local table is created. It has
    ''' the same columns as LoadFieldList, with True, a per-column number as the last argument, and
    ''' "''" as the string default.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim FL As clsFieldList
        FL = New clsFieldList

        With FL
            .Add(New clsFieldL("san_RECno", "int", san_RECno, 0, True, 4))
            .Add(New clsFieldL("san_RECid_DBCno", "int", san_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("san_RECid_RECno", "int", san_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("san_SpecRECno", "int", san_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("san_iptal", "int", san_iptal, 0, True, 2))
            .Add(New clsFieldL("san_fileid", "int", san_fileid, 0, True, 2))
            .Add(New clsFieldL("san_hidden", "int", san_hidden, 0, True, 2))
            .Add(New clsFieldL("san_kilitli", "int", san_kilitli, 0, True, 2))
            .Add(New clsFieldL("san_degisti", "int", san_degisti, 0, True, 2))
            .Add(New clsFieldL("san_checksum", "int", san_checksum, 0, True, 4))
            .Add(New clsFieldL("san_create_user", "int", san_create_user, 0, True, 2))
            .Add(New clsFieldL("san_create_date", "datetime", san_create_date, 0, True, 16))
            .Add(New clsFieldL("san_lastup_user", "int", san_lastup_user, 0, True, 2))
            .Add(New clsFieldL("san_lastup_date", "datetime", san_lastup_date, 0, True, 16))
            .Add(New clsFieldL("san_special1", "nvarchar", san_special1, "''", True, 4))
            .Add(New clsFieldL("san_special2", "nvarchar", san_special2, "''", True, 4))
            .Add(New clsFieldL("san_special3", "nvarchar", san_special3, "''", True, 4))
            .Add(New clsFieldL("san_kod", "nvarchar", san_kod, "''", True, 25))
            .Add(New clsFieldL("san_isim", "nvarchar", san_isim, "''", True, 40))
        End With

        Return FL
    End Function

    ''' <summary>
    ''' Copies the san_ columns of the reader's current row into the given instance, replacing NULL
    ''' with 0, "" or 1 January 1900. On Error Resume Next skips any column that is missing or does
    ''' not convert and leaves that field's earlier value; bTransfer is never touched.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, _
                                        ByRef cSTOK_ANA_GRUPLARI As clsSTOK_ANA_GRUPLARI)
        On Error Resume Next

        With cSTOK_ANA_GRUPLARI
            .san_RECno = IfDBNull(dr("san_RECno"), 0)
            .san_RECid_DBCno = IfDBNull(dr("san_RECid_DBCno"), 0)
            .san_RECid_RECno = IfDBNull(dr("san_RECid_RECno"), 0)
            .san_SpecRECno = IfDBNull(dr("san_SpecRECno"), 0)
            .san_iptal = IfDBNull(dr("san_iptal"), 0)
            .san_fileid = IfDBNull(dr("san_fileid"), 0)
            .san_hidden = IfDBNull(dr("san_hidden"), 0)
            .san_kilitli = IfDBNull(dr("san_kilitli"), 0)
            .san_degisti = IfDBNull(dr("san_degisti"), 0)
            .san_checksum = IfDBNull(dr("san_checksum"), 0)
            .san_create_user = IfDBNull(dr("san_create_user"), 0)
            .san_create_date = IfDBNull(dr("san_create_date"), DateSerial(1900, 1, 1))
            .san_lastup_user = IfDBNull(dr("san_lastup_user"), 0)
            .san_lastup_date = IfDBNull(dr("san_lastup_date"), DateSerial(1900, 1, 1))
            .san_special1 = IfDBNull(dr("san_special1"), "")
            .san_special2 = IfDBNull(dr("san_special2"), "")
            .san_special3 = IfDBNull(dr("san_special3"), "")
            .san_kod = IfDBNull(dr("san_kod"), "")
            .san_isim = IfDBNull(dr("san_isim"), "")
        End With

    End Sub
End Class
