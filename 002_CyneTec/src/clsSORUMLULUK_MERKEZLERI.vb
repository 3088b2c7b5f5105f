Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' Holds one row of the SORUMLULUK_MERKEZLERI table as public fields and moves that row between the
''' local SQL CE database (dbConnCE) and the server (dbConn). som_RECno is the row key for every
''' local and server read, update and delete. When som_RECno is 0, Insert_Local and UploadToServer
''' treat the row as new. The constructor creates the local table if it is missing, unless
''' bNoControl is True. Download_All_FromServer fills the local table from the server row by row.
''' </summary>
Public Class clsSORUMLULUK_MERKEZLERI
    Implements IDisposable
    Public som_RECno As Long
    Public som_RECid_DBCno As Integer
    Public som_RECid_RECno As Long
    Public som_SpecRECno As Long
    Public som_iptal As Long
    Public som_fileid As Integer
    Public som_hidden As Long
    Public som_kilitli As Long
    Public som_degisti As Long
    Public som_checksum As Long
    Public som_create_user As Integer
    Public som_create_date As Date
    Public som_lastup_user As Integer
    Public som_lastup_date As Date
    Public som_special1 As String
    Public som_special2 As String
    Public som_special3 As String
    Public som_kod As String
    Public som_isim As String
    Public som_DogrudanUrtSrmMrk As Long
    Public som_DagAnahKodu As String
    Public som_MuhArtikeli As String
    ''' <summary>
    ''' These three fields are declared Byte but are written as int columns. Only 0 to 255 can be
    ''' held here. A larger value coming from a reader raises an error at assignment.
    ''' </summary>
    Public som_MaliyetDagitimSekli As Byte
    Public som_MaliyetDagitimKaynak As Byte
    Public som_tipi As Byte
    Public som_satis_fiyat_liste_no As Long
    ''' <summary>
    ''' Column that exists only locally: CreateTable_Local adds it with DEFAULT 0, and Insert_Local
    ''' and Update_Local write it. It is absent from LoadFieldList, so server reads and uploads
    ''' never carry it. Rows created by Download_All_FromServer keep the Long default of 0.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Table name spliced into every local and server statement. The constructor sets it, and
    ''' Dispose leaves it untouched.
    ''' </summary>
    Public pTABLENAME As String
    ''' <summary>
    ''' Raw SQL text appended after "WHERE 1=1" in Download_All_FromServer, so it must be empty or
    ''' start with an AND clause. That method appends to it in place, so a second call on the same
    ''' instance builds on what the first call left.
    ''' </summary>
    Public sFilter As String


    ''' <summary>
    ''' Resets every field except pTABLENAME to its type default. Numbers become 0, strings become
    ''' Nothing, and dates become Date.MinValue rather than the 1900-01-01 the constructor uses.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        som_RECno = Nothing
        som_RECid_DBCno = Nothing
        som_RECid_RECno = Nothing
        som_SpecRECno = Nothing
        som_iptal = Nothing
        som_fileid = Nothing
        som_hidden = Nothing
        som_kilitli = Nothing
        som_degisti = Nothing
        som_checksum = Nothing
        som_create_user = Nothing
        som_create_date = Nothing
        som_lastup_user = Nothing
        som_lastup_date = Nothing
        som_special1 = Nothing
        som_special2 = Nothing
        som_special3 = Nothing
        som_kod = Nothing
        som_isim = Nothing
        som_DogrudanUrtSrmMrk = Nothing
        som_DagAnahKodu = Nothing
        som_MuhArtikeli = Nothing
        som_MaliyetDagitimSekli = Nothing
        som_MaliyetDagitimKaynak = Nothing
        som_tipi = Nothing
        som_satis_fiyat_liste_no = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub


    ''' <summary>
    ''' Builds the local table from the column list stored in sysobjectsce and syscolumnsce for
    ''' pTABLENAME. It then lets AddColumnsFromDefaultFieldList compare that list with
    ''' DefaultFieldList. Any error jumps to HATA and returns False, so a failed CREATE leaves the
    ''' caller with False rather than an exception.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo HATA

        Dim i As Integer

        Dim alColumnsInTable As New ArrayList
        Dim sysColumns As clsSyscolumns
        Dim dbComm As New SqlCeCommand
        Dim lngTableId As Long
        Dim dbRead2 As SqlCeDataReader

        With dbComm
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            ' ExecuteScalar returns Nothing when no sysobjectsce row matches, which becomes 0 in
            ' the Long. The next query then finds no columns, and the table is created with only
            ' MID and bTransfer.
            lngTableId = .ExecuteScalar
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & lngTableId
            dbRead2 = .ExecuteReader()
            Do While dbRead2.Read
                sysColumns = New clsSyscolumns
                sysColumns.columnName = dbRead2("name")
                sysColumns.xtype = dbRead2("xtype")
                sysColumns.length = dbRead2("length")
                alColumnsInTable.Add(sysColumns)
            Loop
            dbRead2.Close()
            dbRead2.Dispose()

            ' MID is a local identity key created here. som_RECno is still a plain column that
            ' callers must fill, as Insert_Local does.
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To alColumnsInTable.Count - 1
                sysColumns = alColumnsInTable.Item(i)
                ' Every column is created as NULL. Only types that GetADOTypeCE reports as
                ' nvarchar, compared without case, get a length. For example, a 25-long nvarchar
                ' column named som_kod yields "som_kod nvarchar(25) NULL,".
                .CommandText = .CommandText & sysColumns.columnName & Chr(32) & GetADOTypeCE(sysColumns.xtype)
                If UCase(GetADOTypeCE(sysColumns.xtype)) = "NVARCHAR" Then .CommandText = .CommandText & "(" & sysColumns.length & ")"
                .CommandText = .CommandText & " NULL,"
            Next i

            ' Closes the column list. The trailing comma left by the loop is consumed by this last
            ' column definition, so the statement stays valid even when the loop adds nothing.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        ' Runs only after the CREATE succeeded. It receives the columns actually created together
        ' with the expected list from DefaultFieldList.
        Call AddColumnsFromDefaultFieldList(pTABLENAME, alColumnsInTable, DefaultFieldList)

        Return True

' Error exit for this method. It closes the reader if it was opened and reports failure.
HATA:
        If Not dbRead2 Is Nothing Then dbRead2.Close()

        Return False
    End Function


    ''' <summary>
    ''' Inserts the current field values as a new local row. When som_RECno is 0, it first numbers
    ''' the row from the local table. Any failure, including an empty query from
    ''' GenerateInsertQuery, returns False instead of throwing.
    ''' </summary>
    Public Function Insert_Local() As Boolean

        On Error GoTo HATA
        Dim dbRead As SqlCeDataReader
        Dim bResult As Boolean = False
        Dim fl As New clsFieldList
        Dim dbComm As New SqlCeCommand
        Dim sQuery As String


        ' Numbering happens only for unsaved rows. Rows copied from the server arrive with their
        ' server som_RECno and are inserted as they are.
        If som_RECno = 0 Then

            'EGER SON EKLENEN KAYIT ID'Sİ ELE GECİRİLECEKSE 
            With dbComm
                .Connection = dbConnCE
                ' MAX over an empty table is NULL, so som_RECno stays 0 and becomes 1. With a
                ' local maximum of 41, the new row gets 42. The field is updated, so the caller
                ' sees the number that was used.
                .CommandText = "SELECT MAX(som_RECno) as MAXID FROM " & pTABLENAME & " WHERE 1=1 "
                dbRead = .ExecuteReader
                If dbRead.Read Then
                    If Not IsDBNull(dbRead.Item("MAXID")) Then
                        som_RECno = dbRead.Item("MAXID")
                    End If
                End If
                dbRead.Close()
                dbRead.Dispose()
                som_RECno = som_RECno + 1
            End With

        End If

        ' Column order and the "int", "datetime" and "nvarchar" tags here must match the local
        ' table. Unlike LoadFieldList, this list includes bTransfer, so the local flag is written
        ' too.
        With fl
            .Add(New clsFieldL("som_RECno", "int", som_RECno, "0", True, 0))
            .Add(New clsFieldL("som_RECid_DBCno", "int", som_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("som_RECid_RECno", "int", som_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("som_SpecRECno", "int", som_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("som_iptal", "int", som_iptal, "0", True, 0))
            .Add(New clsFieldL("som_fileid", "int", som_fileid, "0", True, 0))
            .Add(New clsFieldL("som_hidden", "int", som_hidden, "0", True, 0))
            .Add(New clsFieldL("som_kilitli", "int", som_kilitli, "0", True, 0))
            .Add(New clsFieldL("som_degisti", "int", som_degisti, "0", True, 0))
            .Add(New clsFieldL("som_checksum", "int", som_checksum, "0", True, 0))
            .Add(New clsFieldL("som_create_user", "int", som_create_user, "0", True, 0))
            ' For the two date columns, the fourth argument is the text DateSerial(1900,1,1). This
            ' matches the constructor's default date.
            .Add(New clsFieldL("som_create_date", "datetime", som_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("som_lastup_user", "int", som_lastup_user, "0", True, 0))
            .Add(New clsFieldL("som_lastup_date", "datetime", som_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("som_special1", "nvarchar", som_special1, "", True, 0))
            .Add(New clsFieldL("som_special2", "nvarchar", som_special2, "", True, 0))
            .Add(New clsFieldL("som_special3", "nvarchar", som_special3, "", True, 0))
            .Add(New clsFieldL("som_kod", "nvarchar", som_kod, "", True, 0))
            .Add(New clsFieldL("som_isim", "nvarchar", som_isim, "", True, 0))
            .Add(New clsFieldL("som_DogrudanUrtSrmMrk", "int", som_DogrudanUrtSrmMrk, "0", True, 0))
            .Add(New clsFieldL("som_DagAnahKodu", "nvarchar", som_DagAnahKodu, "", True, 0))
            .Add(New clsFieldL("som_MuhArtikeli", "nvarchar", som_MuhArtikeli, "", True, 0))
            .Add(New clsFieldL("som_MaliyetDagitimSekli", "int", som_MaliyetDagitimSekli, "0", True, 0))
            .Add(New clsFieldL("som_MaliyetDagitimKaynak", "int", som_MaliyetDagitimKaynak, "0", True, 0))
            .Add(New clsFieldL("som_tipi", "int", som_tipi, "0", True, 0))
            .Add(New clsFieldL("som_satis_fiyat_liste_no", "int", som_satis_fiyat_liste_no, "0", True, 0))
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))
        End With

        sQuery = GenerateInsertQuery(pTABLENAME, fl)

        ' An empty query is treated as a failure and goes through the same exit as a runtime
        ' error.
        If sQuery = String.Empty Then
            GoTo HATA
        End If

        With dbComm
            .CommandText = sQuery
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

' Shared failure exit. It also runs when GenerateInsertQuery returns an empty string.
HATA:
        If Not dbRead Is Nothing Then dbRead.Close()
        Return False

    End Function

    ''' <summary>
    ''' Overwrites the local row whose som_RECno matches with every field, bTransfer included. There
    ''' is no error handler, so a failure propagates to the caller, and the method returns True
    ''' whenever the command ran.
    ''' </summary>
    Public Function Update_Local() As Boolean

        Dim bResult As Boolean = False

        Dim dbComm As New SqlCeCommand

        With dbComm
            .Connection = dbConnCE
            ' Text fields are trimmed and each single quote is replaced by a space before quoting,
            ' so "O'Neil " is stored as "O Neil". Dates go through SQLDateTime. Numbers are
            ' concatenated as they are.
            .CommandText = "UPDATE " & pTABLENAME & " SET som_RECno = " & som_RECno & ",som_RECid_DBCno = " & som_RECid_DBCno & ",som_RECid_RECno = " & som_RECid_RECno & ",som_SpecRECno = " & som_SpecRECno & ",som_iptal = " & som_iptal & ",som_fileid = " & som_fileid & ",som_hidden = " & som_hidden & ",som_kilitli = " & som_kilitli & ",som_degisti = " & som_degisti & ",som_checksum = " & som_checksum & ",som_create_user = " & som_create_user & ",som_create_date = " & SQLDateTime(som_create_date) & ",som_lastup_user = " & som_lastup_user & ",som_lastup_date = " & SQLDateTime(som_lastup_date) & ",som_special1 = '" & Replace(Trim("" & som_special1), "'", " ") & "',som_special2 = '" & Replace(Trim("" & som_special2), "'", " ") & "',som_special3 = '" & Replace(Trim("" & som_special3), "'", " ") & "',som_kod = '" & Replace(Trim("" & som_kod), "'", " ") & "',som_isim = '" & Replace(Trim("" & som_isim), "'", " ") & "',som_DogrudanUrtSrmMrk = " & som_DogrudanUrtSrmMrk & ",som_DagAnahKodu = '" & Replace(Trim("" & som_DagAnahKodu), "'", " ") & "',som_MuhArtikeli = '" & Replace(Trim("" & som_MuhArtikeli), "'", " ") & "',som_MaliyetDagitimSekli = " & som_MaliyetDagitimSekli & ",som_MaliyetDagitimKaynak = " & som_MaliyetDagitimKaynak & ",som_tipi = " & som_tipi & ",som_satis_fiyat_liste_no = " & som_satis_fiyat_liste_no & " ,bTransfer = " & bTransfer & " WHERE som_RECno = " & som_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        bResult = True

        Return bResult

    End Function


    ''' <summary>
    ''' Removes every local row whose som_RECno equals the field. With som_RECno still 0, this
    ''' targets rows stored with 0. Errors are not caught here.
    ''' </summary>
    Public Sub Delete_Local()
        'this part for Remove Row From Local Database
        Dim dbComm As New SqlCeCommand
        With dbComm
            .Connection = dbConnCE
            .CommandText = "DELETE FROM " & pTABLENAME & "  WHERE som_RECno = " & som_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub


    ''' <summary>
    ''' Fills this instance from the local row with the current som_RECno. Returns False only when
    ''' the local connection is closed. When no row matches, the fields keep their values and the
    ''' result is still True.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbComm As New SqlCeCommand
        Dim dbRead As SqlCeDataReader
        Dim bResult As Boolean = False

        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Function
        End If

        With dbComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM " & pTABLENAME & "  WHERE som_RECno = " & som_RECno
            dbRead = .ExecuteReader
            ' Only the first matching row is read. NULLs are replaced with the same defaults the
            ' constructor uses.
            If dbRead.Read Then
                som_RECno = IfDBNull(dbRead.Item("som_RECno"), 0)
                som_RECid_DBCno = IfDBNull(dbRead.Item("som_RECid_DBCno"), 0)
                som_RECid_RECno = IfDBNull(dbRead.Item("som_RECid_RECno"), 0)
                som_SpecRECno = IfDBNull(dbRead.Item("som_SpecRECno"), 0)
                som_iptal = IfDBNull(dbRead.Item("som_iptal"), 0)
                som_fileid = IfDBNull(dbRead.Item("som_fileid"), 0)
                som_hidden = IfDBNull(dbRead.Item("som_hidden"), 0)
                som_kilitli = IfDBNull(dbRead.Item("som_kilitli"), 0)
                som_degisti = IfDBNull(dbRead.Item("som_degisti"), 0)
                som_checksum = IfDBNull(dbRead.Item("som_checksum"), 0)
                som_create_user = IfDBNull(dbRead.Item("som_create_user"), 0)
                som_create_date = IfDBNull(dbRead.Item("som_create_date"), DateSerial(1900, 1, 1))
                som_lastup_user = IfDBNull(dbRead.Item("som_lastup_user"), 0)
                som_lastup_date = IfDBNull(dbRead.Item("som_lastup_date"), DateSerial(1900, 1, 1))
                som_special1 = IfDBNull(dbRead.Item("som_special1"), "")
                som_special2 = IfDBNull(dbRead.Item("som_special2"), "")
                som_special3 = IfDBNull(dbRead.Item("som_special3"), "")
                som_kod = IfDBNull(dbRead.Item("som_kod"), "")
                som_isim = IfDBNull(dbRead.Item("som_isim"), "")
                som_DogrudanUrtSrmMrk = IfDBNull(dbRead.Item("som_DogrudanUrtSrmMrk"), 0)
                som_DagAnahKodu = IfDBNull(dbRead.Item("som_DagAnahKodu"), "")
                som_MuhArtikeli = IfDBNull(dbRead.Item("som_MuhArtikeli"), "")
                som_MaliyetDagitimSekli = IfDBNull(dbRead.Item("som_MaliyetDagitimSekli"), 0)
                som_MaliyetDagitimKaynak = IfDBNull(dbRead.Item("som_MaliyetDagitimKaynak"), 0)
                som_tipi = IfDBNull(dbRead.Item("som_tipi"), 0)
                som_satis_fiyat_liste_no = IfDBNull(dbRead.Item("som_satis_fiyat_liste_no"), 0)
                ' bTransfer is taken from the reader without a NULL default. The table creates it
                ' with DEFAULT 0.
                bTransfer = dbRead.Item("bTransfer")
            End If

            dbRead.Close()
            dbRead.Dispose()
            .Dispose()
            bResult = True
        End With

        Return bResult
    End Function

    ''' <summary>
    ''' Reloads this instance from the server row with the current som_RECno. The server connection
    ''' is opened only if needed and closed afterwards only if this method opened it. Errors return
    ''' False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo HATA
        Dim bBagliydi As Boolean
        Dim dbComm As New SqlClient.SqlCommand
        Dim dbRead As SqlClient.SqlDataReader
        Dim bResult As Boolean = False
        Dim fl As New clsFieldList

        ' bBagliydi records whether the connection was already open. Both exits close it only when
        ' it was not, so a caller's open connection is left open.
        If Not dbConn.State = ConnectionState.Open Then
            bBagliydi = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bBagliydi = True
        End If

        fl = LoadFieldList()

        With dbComm
            ' The column list comes from LoadFieldList, so bTransfer is never selected from the
            ' server.
            .CommandText = GenerateSelectQuery(pTABLENAME, fl) & _
            "WHERE som_RECno = " & som_RECno
            .Connection = dbConn
            dbRead = .ExecuteReader
        End With

        ' Each row read overwrites this instance's fields through LoadFrom_SQLDataReader. Because
        ' the filter is the key, normally at most one row arrives.
        Do While dbRead.Read
            LoadFrom_SQLDataReader(dbRead, Me)
        Loop

        dbRead.Close()
        bResult = True

        If Not bBagliydi Then StopDBConn()

        Return bResult
HATA:
        If Not dbRead Is Nothing Then dbRead.Close()
        If Not bBagliydi Then StopDBConn()
        Return bResult
    End Function

    ''' <summary>
    ''' Writes this row to the server inside the caller's transaction; committing or rolling back is
    ''' left to the caller. Requires the local connection to be open, otherwise it shows a message
    ''' and returns False. som_RECno 0 means INSERT, anything else means UPDATE by key.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo HATA

        Dim dbComm As New SqlClient.SqlCommand
        Dim dbRead As SqlClient.SqlDataReader
        Dim bResult As Boolean = False
        Dim bBaglanti As Boolean
        Dim bInsert As Boolean
        Dim sQuery As String


        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If


        If Not dbConn.State = ConnectionState.Open Then
            bBaglanti = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bBaglanti = True
        End If


        With dbComm
            .Connection = dbConn
            ' Every command on dbComm is enlisted in trans. The INSERT, the follow-up UPDATE and
            ' the identity read all belong to that same transaction.
            .Transaction = trans
            bInsert = True
            If som_RECno = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If


            If bInsert Then

                ' Both the prefix and the field list go to GenerateInsertQueryOnline. After this
                ' INSERT, the code treats the server's som_RECno as the identity it reads back
                ' below.
                sQuery = GenerateInsertQueryOnline(pTABLENAME, "som_", LoadFieldList())
                If sQuery = String.Empty Then
                    GoTo HATA
                End If
                .CommandText = sQuery
                .ExecuteNonQuery()
                ' Copies the new key into som_RECid_RECno for the row just inserted. It must run
                ' right after the INSERT. @@IDENTITY holds the last identity produced in this
                ' session, and an UPDATE does not change it, so the next SELECT still sees the
                ' same value.
                .CommandText = "UPDATE " & pTABLENAME & " SET som_RECid_RECno=som_RECno WHERE som_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' Reads back the identity of the inserted row and stores it in som_RECno. After
                ' this, further calls on this instance update that server row instead of inserting
                ' again.
                .CommandText = "select @@IDENTITY as RECid"
                dbRead = .ExecuteReader()
                If dbRead.Read Then
                    som_RECno = dbRead("RECid")
                End If
                dbRead.Close()
            Else


                ' The UPDATE text from GenerateUpdateQueryOnline is limited to this row by
                ' appending the key condition below.
                sQuery = GenerateUpdateQueryOnline(pTABLENAME, "som_", LoadFieldList)
                If sQuery = String.Empty Then
                    GoTo HATA
                End If
                .CommandText = sQuery & " WHERE som_RECno = " & som_RECno
                .ExecuteNonQuery()
            End If
        End With

        ' The connection is closed only if this method opened it.
        If Not bBaglanti Then StopDBConn()

        Return True
' Any runtime error or empty query ends here. It shows Err.Number and Err.Description, closes what
' was opened, and returns False.
HATA:
        bResult = False
        If Not dbRead Is Nothing Then dbRead.Close()
        If Not bBaglanti Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bResult

    End Function


    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. With neither flag set, the
    ''' local table is emptied and every row matching sFilter is inserted. With
    ''' bKaldigiYerdenDevanEt, only rows above the local maximum som_RECno are fetched and inserted.
    ''' With bOnlyModified, rows changed since the newest local som_lastup_date are fetched and each
    ''' one is updated or inserted locally. Progress goes to glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo HATA
        Dim dbReadOnline As SqlClient.SqlDataReader
        Dim dbReadCE, dbReadCE2 As SqlCeDataReader
        Dim dbCommOnline As New SqlClient.SqlCommand
        Dim dbCommCE As New SqlCeCommand
        Dim dbCommCE_READY As New SqlCeCommand
        Dim fl As New clsFieldList
        Dim cSORUMLULUK_MERKEZLERI As clsSORUMLULUK_MERKEZLERI
        Dim bResult As Boolean = False
        Dim bBaglanti As Boolean
        Dim bInsert As Boolean

        If Not dbConn.State = ConnectionState.Open Then
            bBaglanti = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bBaglanti = True
        End If

        If Not bOnlyModified Then
            With dbCommCE
                .Connection = dbConnCE
                ' A full download clears the local table first, so every incoming row can be
                ' inserted without checking whether it exists.
                If Not bKaldigiYerdenDevanEt Then
                    .CommandText = "DELETE FROM " & pTABLENAME & " "
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(som_RECno) as MAX_RECno FROM " & pTABLENAME & " WHERE 1=1 "
                    dbReadCE = .ExecuteReader()
                    If dbReadCE.Read Then
                        ' Resume mode: with a local maximum of 120, sFilter gains "AND som_RECno >
                        ' 120". An empty local table gives "AND som_RECno > 0".
                        sFilter = sFilter & "AND som_RECno > " & IfDBNull(dbReadCE("MAX_RECno"), 0)
                    End If
                    dbReadCE.Close()
                    dbReadCE.Dispose()
                End If
                .Dispose()
            End With
        Else
            With dbCommCE
                .Connection = dbConnCE
                ' The newest local change date is measured only over rows that already match
                ' sFilter.
                .CommandText = "SELECT MAX(som_lastup_date) as MAX_EditDate FROM " & pTABLENAME & " WHERE 1=1 " & sFilter
                dbReadCE = .ExecuteReader()
                If dbReadCE.Read Then
                    If Not IsDBNull(dbReadCE("MAX_EditDate")) Then
                        ' The comparison is >=, so rows stamped with the newest local date are
                        ' fetched again. They are caught by the existence check below and updated.
                        ' If the local table has no dates, sFilter is left as it was.
                        sFilter = sFilter & " AND som_lastup_date>=" & SQLDateTime(CDate(dbReadCE("MAX_EditDate"))) & " "
                    End If
                End If
                dbReadCE.Close()
                dbReadCE.Dispose()
                .Dispose()
            End With
        End If

        With dbCommOnline
            .Connection = dbConn
            ' Counts the rows that the download will read, using the same sFilter, so
            ' glb_ProsesMaxRecord is the total the progress counter runs up to. WITH (NOLOCK)
            ' reads without waiting on locks, so the count can differ from the rows read below.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM " & pTABLENAME & " WITH (NOLOCK) WHERE 1=1 " & sFilter
            dbReadOnline = .ExecuteReader

            ' Both progress globals are reset before counting. A failed count leaves the maximum
            ' at 0.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If dbReadOnline.Read Then
                glb_ProsesMaxRecord = IfDBNull(dbReadOnline.Item("ToplamKayit"), 0)
            End If
            dbReadOnline.Close()

            fl = LoadFieldList()

            ' The select uses the same WHERE as the count. Rows are ordered by change date when
            ' only modified rows are requested, and by key otherwise, so a cancelled run stops at
            ' a clear point in that order.
            .CommandText = GenerateSelectQuery(pTABLENAME, fl) & " WHERE 1 = 1 " & sFilter
            If bOnlyModified Then
                .CommandText = .CommandText & "  ORDER BY som_lastup_date,som_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY som_RECno "
            End If

            dbReadOnline = .ExecuteReader

            Do While dbReadOnline.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                ' Each row gets a fresh instance built with bNoControl True, which skips the table
                ' check in the constructor for every row.
                cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True)

                LoadFrom_SQLDataReader(dbReadOnline, cSORUMLULUK_MERKEZLERI)

                ' Rows are inserted blindly when no filter is in use, or in resume mode, because
                ' the key filter guarantees they are absent locally. Otherwise the local table is
                ' checked for the key first.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    cSORUMLULUK_MERKEZLERI.Insert_Local()
                Else
                    bInsert = True
                    dbCommCE_READY = New SqlCeCommand
                    With dbCommCE_READY
                        .Connection = dbConnCE
                        .CommandText = "SELECT som_RECno FROM " & pTABLENAME & " WHERE som_RECno=" & cSORUMLULUK_MERKEZLERI.som_RECno
                        dbReadCE2 = .ExecuteReader()
                        If dbReadCE2.Read Then
                            bInsert = False
                        End If
                        dbReadCE2.Close()
                        dbReadCE2.Dispose()
                        .Dispose()
                    End With
                    ' An existing local key leads to Update_Local. Its errors are not handled
                    ' there, so they jump to this method's HATA.
                    If bInsert Then
                        cSORUMLULUK_MERKEZLERI.Insert_Local()
                    Else
                        cSORUMLULUK_MERKEZLERI.Update_Local()
                    End If
                End If

                ' DoEvents lets the UI repaint and lets glb_ProsesCanceled be set between rows.
                ' Cancelling stops the loop, but the method still returns True for the rows
                ' already copied.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do
            Loop
            dbReadOnline.Close()
            bResult = True
        End With

        ' The server connection is closed only if this method opened it.
        If Not bBaglanti Then StopDBConn()

        Return bResult

' On error, it shows the message, closes whichever readers were opened, and returns False. Rows
' already written locally stay, because no local transaction is used.
HATA:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(dbReadOnline) Then dbReadOnline.Close()
        If Not IsNothing(dbReadCE2) Then dbReadCE2.Close()
        If Not IsNothing(dbReadCE) Then dbReadCE.Close()
        If Not bBaglanti Then StopDBConn()
        Return bResult
    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA lists it. Does nothing when the local connection
    ''' is closed.
    ''' </summary>
    Public Sub DropTable()


        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If

        Dim bExists As Boolean
        Dim dbComm As New SqlCeCommand
        Dim dbRead As SqlCeDataReader

        bExists = False
        dbComm.Connection = dbConnCE
        ' The existence check uses the table name as stored in INFORMATION_SCHEMA.TABLES, matched
        ' against pTABLENAME.
        dbComm.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
        dbRead = dbComm.ExecuteReader
        If dbRead.Read Then bExists = True
        dbRead.Close()
        dbRead.Dispose()
        dbComm.Dispose()

        If bExists Then
            dbComm = New SqlCeCommand
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "DROP TABLE " & pTABLENAME & " "
            dbComm.ExecuteNonQuery()
            dbComm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Sets every field to its empty default and the table name. Unless bNoControl is True, it then
    ''' makes sure the local table exists. bNoControl True skips all database work, as
    ''' Download_All_FromServer does for each row.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        MyBase.New()

        som_RECno = 0
        som_RECid_DBCno = 0
        som_RECid_RECno = 0
        som_SpecRECno = 0
        som_iptal = 0
        som_fileid = 0
        som_hidden = 0
        som_kilitli = 0
        som_degisti = 0
        som_checksum = 0
        som_create_user = 0
        ' 1900-01-01 is the date used for "no date" throughout this class. The readers substitute
        ' it for NULL as well.
        som_create_date = DateSerial(1900, 1, 1)
        som_lastup_user = 0
        som_lastup_date = DateSerial(1900, 1, 1)
        som_special1 = ""
        som_special2 = ""
        som_special3 = ""
        som_kod = ""
        som_isim = ""
        som_DogrudanUrtSrmMrk = 0
        som_DagAnahKodu = ""
        som_MuhArtikeli = ""
        som_MaliyetDagitimSekli = 0
        som_MaliyetDagitimKaynak = 0
        som_tipi = 0
        som_satis_fiyat_liste_no = 0
        pTABLENAME = "SORUMLULUK_MERKEZLERI"
        sFilter = ""

        ' The rest touches the local database. It is skipped silently for bNoControl or when
        ' dbConnCE is not open, so a caller cannot tell whether the table exists.
        If bNoControl Then Exit Sub
        If Not dbConnCE.State = ConnectionState.Open Then Exit Sub

        'This part For Control exist of LOCAL Database Table
        Dim bExists As Boolean
        Dim dbComm As New SqlCeCommand
        Dim dbRead As SqlCeDataReader

        bExists = False
        dbComm.Connection = dbConnCE
        ' bExists is settled before DownloadSysObjects runs.
        dbComm.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
        dbRead = dbComm.ExecuteReader
        If dbRead.Read Then bExists = True
        dbRead.Close()
        dbRead.Dispose()
        dbComm.Dispose()


        'BU KISIM SERVERDAKİ EN SON SYSOBJECTS VS BİLGİLERİNİ DOWNLOAD EDİYOR
        If bDownloadSysObjects Then Call DownloadSysObjects()

        'EĞER LOCALDE HİÇ TABLO YOKSA...
        If Not bExists Then
            ' CreateTable_Local runs after the optional DownloadSysObjects call and reads
            ' sysobjectsce and syscolumnsce. An existing table is never altered here.
            Call CreateTable_Local()
        End If

    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo HATA

        Dim sResult As String = ""

        ' The result is built in the function's own name, which starts as Nothing. Concatenating
        ' onto it yields just the new text.
        If som_RECno = 0 Then
            ' som_RECno is left out so the server assigns it. Both user columns take glb_User_no,
            ' and som_lastup_date takes the server's GETDATE(). Text is trimmed with quotes turned
            ' into spaces, as in Update_Local. bTransfer is not sent.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO " & pTABLENAME & " (som_RECid_DBCno,som_RECid_RECno,som_SpecRECno,som_iptal,som_fileid,som_hidden,som_kilitli, som_degisti,som_checksum,som_create_user,som_create_date,som_lastup_user,som_lastup_date,som_special1, som_special2,som_special3,som_kod,som_isim,som_DogrudanUrtSrmMrk,som_DagAnahKodu,som_MuhArtikeli, som_MaliyetDagitimSekli,som_MaliyetDagitimKaynak,som_tipi,som_satis_fiyat_liste_no) VALUES (" & som_RECid_DBCno & "," & som_RECid_RECno & "," & som_SpecRECno & "," & som_iptal & "," & som_fileid & "," & som_hidden & "," & som_kilitli & "," & som_degisti & "," & som_checksum & "," & glb_User_no & ", " & SQLDateTime(som_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim("" & som_special1), "'", " ") & "','" & Replace(Trim("" & som_special2), "'", " ") & "','" & Replace(Trim("" & som_special3), "'", " ") & "','" & Replace(Trim("" & som_kod), "'", " ") & "','" & Replace(Trim("" & som_isim), "'", " ") & "'," & som_DogrudanUrtSrmMrk & ",'" & Replace(Trim("" & som_DagAnahKodu), "'", " ") & "', '" & Replace(Trim("" & som_MuhArtikeli), "'", " ") & "'," & som_MaliyetDagitimSekli & "," & som_MaliyetDagitimKaynak & "," & som_tipi & "," & som_satis_fiyat_liste_no & " )" & Chr(13) & Chr(10)
            ' Same step as in UploadToServer: copies the new identity into som_RECid_RECno for the
            ' row just inserted.
            UploadToServerQuery = UploadToServerQuery & "UPDATE " & pTABLENAME & " SET som_RECid_RECno=som_RECno WHERE som_RECno=@@IDENTITY" & Chr(13) & Chr(10)
            ' Hands the new key back through @som_RECno. Each statement ends with CR LF, so the
            ' parts form separate lines of one batch.
            UploadToServerQuery = UploadToServerQuery & "SELECT @som_RECno=@@IDENTITY" & Chr(13) & Chr(10)
        Else
            ' The update keeps som_create_date out of the SET list and stamps som_lastup_date with
            ' GETDATE(). som_create_user is written from the field, unlike the insert, which uses
            ' glb_User_no.
            UploadToServerQuery = "UPDATE " & pTABLENAME & " SET som_RECid_DBCno = " & som_RECid_DBCno & ",som_RECid_RECno = " & som_RECid_RECno & ",som_SpecRECno = " & som_SpecRECno & ",som_iptal = " & som_iptal & ",som_fileid = " & som_fileid & ",som_hidden = " & som_hidden & ",som_kilitli = " & som_kilitli & ",som_degisti = " & som_degisti & ",som_checksum = " & som_checksum & ",som_create_user = " & som_create_user & ",som_lastup_user = " & som_lastup_user & ",som_lastup_date = GETDATE(),som_special1 = '" & Replace(Trim("" & som_special1), "'", " ") & "',som_special2 = '" & Replace(Trim("" & som_special2), "'", " ") & "',som_special3 = '" & Replace(Trim("" & som_special3), "'", " ") & "',som_kod = '" & Replace(Trim("" & som_kod), "'", " ") & "',som_isim = '" & Replace(Trim("" & som_isim), "'", " ") & "',som_DogrudanUrtSrmMrk = " & som_DogrudanUrtSrmMrk & ",som_DagAnahKodu = '" & Replace(Trim("" & som_DagAnahKodu), "'", " ") & "',som_MuhArtikeli = '" & Replace(Trim("" & som_MuhArtikeli), "'", " ") & "',som_MaliyetDagitimSekli = " & som_MaliyetDagitimSekli & ",som_MaliyetDagitimKaynak = " & som_MaliyetDagitimKaynak & ",som_tipi = " & som_tipi & ",som_satis_fiyat_liste_no = " & som_satis_fiyat_liste_no & " WHERE som_RECno = " & som_RECno
            ' For an update, @som_RECno receives the existing key, so the caller reads the key the
            ' same way in both branches.
            UploadToServerQuery = UploadToServerQuery & Chr(13) & Chr(10) & "SELECT @som_RECno=" & som_RECno & Chr(13) & Chr(10)
        End If

        Return UploadToServerQuery

' Error exit. Because of the Return above, it is reached only through On Error.
HATA:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

        Return sResult
    End Function

    ''' <summary>
    ''' Passes this table's name to DownloadSysObjs. The constructor calls this only when
    ''' bDownloadSysObjects is True.
    ''' </summary>
    Public Sub DownloadSysObjects()
        Call DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Column list used for every server select, insert and update in this class. It holds the same
    ''' columns as the local insert except bTransfer, which keeps that local-only flag out of server
    ''' statements.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim fl As New clsFieldList
        With fl
            .Add(New clsFieldL("som_RECno", "int", som_RECno, 0, False, 0))
            .Add(New clsFieldL("som_RECid_DBCno", "int", som_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("som_RECid_RECno", "int", som_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("som_SpecRECno", "int", som_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("som_iptal", "int", som_iptal, 0, False, 0))
            .Add(New clsFieldL("som_fileid", "int", som_fileid, 0, False, 0))
            .Add(New clsFieldL("som_hidden", "int", som_hidden, 0, False, 0))
            .Add(New clsFieldL("som_kilitli", "int", som_kilitli, 0, False, 0))
            .Add(New clsFieldL("som_degisti", "int", som_degisti, 0, False, 0))
            .Add(New clsFieldL("som_checksum", "int", som_checksum, 0, False, 0))
            .Add(New clsFieldL("som_create_user", "int", som_create_user, 0, False, 0))
            .Add(New clsFieldL("som_create_date", "datetime", som_create_date, 0, False, 0))
            .Add(New clsFieldL("som_lastup_user", "int", som_lastup_user, 0, False, 0))
            .Add(New clsFieldL("som_lastup_date", "datetime", som_lastup_date, 0, False, 0))
            .Add(New clsFieldL("som_special1", "nvarchar", som_special1, "", False, 0))
            .Add(New clsFieldL("som_special2", "nvarchar", som_special2, "", False, 0))
            .Add(New clsFieldL("som_special3", "nvarchar", som_special3, "", False, 0))
            .Add(New clsFieldL("som_kod", "nvarchar", som_kod, "", False, 0))
            .Add(New clsFieldL("som_isim", "nvarchar", som_isim, "", False, 0))
            .Add(New clsFieldL("som_DogrudanUrtSrmMrk", "int", som_DogrudanUrtSrmMrk, 0, False, 0))
            .Add(New clsFieldL("som_DagAnahKodu", "nvarchar", som_DagAnahKodu, "", False, 0))
            .Add(New clsFieldL("som_MuhArtikeli", "nvarchar", som_MuhArtikeli, "", False, 0))
            .Add(New clsFieldL("som_MaliyetDagitimSekli", "int", som_MaliyetDagitimSekli, 0, False, 0))
            .Add(New clsFieldL("som_MaliyetDagitimKaynak", "int", som_MaliyetDagitimKaynak, 0, False, 0))
            .Add(New clsFieldL("som_tipi", "int", som_tipi, 0, False, 0))
            .Add(New clsFieldL("som_satis_fiyat_liste_no", "int", som_satis_fiyat_liste_no, 0, False, 0))
        End With
        Return fl
    End Function

    ''' <summary>
    ''' Expected local column set with a number per column. CreateTable_Local compares it, through
    ''' AddColumnsFromDefaultFieldList, against the columns actually created.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim fl As New clsFieldList
        With fl
            .Add(New clsFieldL("som_RECno", "int", som_RECno, 0, True, 4))
            .Add(New clsFieldL("som_RECid_DBCno", "int", som_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("som_RECid_RECno", "int", som_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("som_SpecRECno", "int", som_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("som_iptal", "int", som_iptal, 0, True, 2))
            .Add(New clsFieldL("som_fileid", "int", som_fileid, 0, True, 2))
            .Add(New clsFieldL("som_hidden", "int", som_hidden, 0, True, 2))
            .Add(New clsFieldL("som_kilitli", "int", som_kilitli, 0, True, 2))
            .Add(New clsFieldL("som_degisti", "int", som_degisti, 0, True, 2))
            .Add(New clsFieldL("som_checksum", "int", som_checksum, 0, True, 4))
            .Add(New clsFieldL("som_create_user", "int", som_create_user, 0, True, 2))
            .Add(New clsFieldL("som_create_date", "datetime", som_create_date, 0, True, 16))
            .Add(New clsFieldL("som_lastup_user", "int", som_lastup_user, 0, True, 2))
            .Add(New clsFieldL("som_lastup_date", "datetime", som_lastup_date, 0, True, 16))
            .Add(New clsFieldL("som_special1", "nvarchar", som_special1, "''", True, 4))
            .Add(New clsFieldL("som_special2", "nvarchar", som_special2, "''", True, 4))
            .Add(New clsFieldL("som_special3", "nvarchar", som_special3, "''", True, 4))
            .Add(New clsFieldL("som_kod", "nvarchar", som_kod, "''", True, 25))
            .Add(New clsFieldL("som_isim", "nvarchar", som_isim, "''", True, 40))
            .Add(New clsFieldL("som_DogrudanUrtSrmMrk", "int", som_DogrudanUrtSrmMrk, 0, True, 2))
            .Add(New clsFieldL("som_DagAnahKodu", "nvarchar", som_DagAnahKodu, "''", True, 25))
            .Add(New clsFieldL("som_MuhArtikeli", "nvarchar", som_MuhArtikeli, "''", True, 10))
            .Add(New clsFieldL("som_MaliyetDagitimSekli", "int", som_MaliyetDagitimSekli, 0, True, 1))
            .Add(New clsFieldL("som_MaliyetDagitimKaynak", "int", som_MaliyetDagitimKaynak, 0, True, 1))
            .Add(New clsFieldL("som_tipi", "int", som_tipi, 0, True, 1))
            .Add(New clsFieldL("som_satis_fiyat_liste_no", "int", som_satis_fiyat_liste_no, 0, True, 4))
        End With
        Return fl
    End Function

    ''' <summary>
    ''' Copies one server row into the given instance, which is Me for Select_Online and a fresh
    ''' object for downloads. NULLs become the constructor defaults. bTransfer is not read, so the
    ''' target keeps its own value.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cSORUMLULUK_MERKEZLERI As clsSORUMLULUK_MERKEZLERI)
        ' Resume Next means a missing column or a failed conversion skips only that assignment.
        ' The field then keeps its previous value and no error reaches the caller.
        On Error Resume Next
        With cSORUMLULUK_MERKEZLERI
            .som_RECno = IfDBNull(dr.Item("som_RECno"), 0)
            .som_RECid_DBCno = IfDBNull(dr.Item("som_RECid_DBCno"), 0)
            .som_RECid_RECno = IfDBNull(dr.Item("som_RECid_RECno"), 0)
            .som_SpecRECno = IfDBNull(dr.Item("som_SpecRECno"), 0)
            .som_iptal = IfDBNull(dr.Item("som_iptal"), 0)
            .som_fileid = IfDBNull(dr.Item("som_fileid"), 0)
            .som_hidden = IfDBNull(dr.Item("som_hidden"), 0)
            .som_kilitli = IfDBNull(dr.Item("som_kilitli"), 0)
            .som_degisti = IfDBNull(dr.Item("som_degisti"), 0)
            .som_checksum = IfDBNull(dr.Item("som_checksum"), 0)
            .som_create_user = IfDBNull(dr.Item("som_create_user"), 0)
            .som_create_date = IfDBNull(dr.Item("som_create_date"), DateSerial(1900, 1, 1))
            .som_lastup_user = IfDBNull(dr.Item("som_lastup_user"), 0)
            .som_lastup_date = IfDBNull(dr.Item("som_lastup_date"), DateSerial(1900, 1, 1))
            .som_special1 = IfDBNull(dr.Item("som_special1"), "")
            .som_special2 = IfDBNull(dr.Item("som_special2"), "")
            .som_special3 = IfDBNull(dr.Item("som_special3"), "")
            .som_kod = IfDBNull(dr.Item("som_kod"), "")
            .som_isim = IfDBNull(dr.Item("som_isim"), "")
            .som_DogrudanUrtSrmMrk = IfDBNull(dr.Item("som_DogrudanUrtSrmMrk"), 0)
            .som_DagAnahKodu = IfDBNull(dr.Item("som_DagAnahKodu"), "")
            .som_MuhArtikeli = IfDBNull(dr.Item("som_MuhArtikeli"), "")
            .som_MaliyetDagitimSekli = IfDBNull(dr.Item("som_MaliyetDagitimSekli"), 0)
            .som_MaliyetDagitimKaynak = IfDBNull(dr.Item("som_MaliyetDagitimKaynak"), 0)
            .som_tipi = IfDBNull(dr.Item("som_tipi"), 0)
            .som_satis_fiyat_liste_no = IfDBNull(dr.Item("som_satis_fiyat_liste_no"), 0)
        End With
    End Sub

End Class
