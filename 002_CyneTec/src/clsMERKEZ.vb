#Region "Imports"
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
#End Region

''' <summary>
''' Mirrors the MERKEZ table in two places, a local SQL Server CE database through dbConnCE and a
''' server database through dbConn, and uses one instance as a single-row buffer. The public fields
''' hold the current row. The Select methods fill the fields, and the Insert, Update, Delete and
''' Upload methods write them out. Download_All_FromServer copies server rows into the local table
''' by loading each row into these same fields and calling Insert_Local or Update_Local. After any
''' call, the fields hold whatever row was touched last.
''' </summary>
Public Class clsMERKEZ

#Region "Public Class Variables"
    ''' <summary>
    ''' Row key on both sides. Zero means the record has no key yet: Insert_Local then derives one
    ''' locally, and UploadToServer inserts it as a new server row and takes the server's identity
    ''' value.
    ''' </summary>
    Public Online_RECno As Int64 = 0
    Public Online_RECid_DBCno As Integer = 0
    Public Online_RECid_RECno As Int64 = 0
    Public Online_SpecRECNo As Int64 = 0
    Public Online_iptal As Int64 = 0
    Public Online_fileid As Integer = 0
    Public Online_hidden As Int64 = 0
    Public Online_kilitli As Int64 = 0
    Public Online_degisti As Int64 = 0
    Public Online_CheckSum As Int64 = 0
    Public Online_create_user As Integer = 0
    ''' <summary>
    ''' 1900-01-01 is also the value the Select and Download methods fall back to when a date column
    ''' is NULL, so a missing date always reads back as this date.
    ''' </summary>
    Public Online_create_date As Date = DateSerial(1900, 1, 1)
    Public Online_lastup_user As Integer = 0
    Public Online_lastup_date As Date = DateSerial(1900, 1, 1)
    Public Online_special1 As String = ""
    Public Online_special2 As String = ""
    Public Online_special3 As String = ""

    ''' <summary>
    ''' Exists only in the local table. The server SELECTs never read it, so rows copied from the
    ''' server are written locally with whatever value this field already holds.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' Text appended directly after "WHERE 1=1", so it must begin with a connector such as " AND
    ''' ...". Download_All_FromServer uses it against both the local and the server MERKEZ tables,
    ''' so any column it names has to exist in both.
    ''' </summary>
    Public sFilter As String = ""
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Runs only when the local connection is already open; otherwise the table check is skipped
    ''' and the local table may still be missing when other methods run.
    ''' </summary>
    Public Sub New()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dbcmdCE As New SqlCeCommand
        Dim bTableExists As Boolean = False
        dbcmdCE.Connection = dbConnCE
        ' A row in INFORMATION_SCHEMA.TABLES means the table exists; only reading whether a first
        ' row exists matters, not its contents.
        dbcmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='MERKEZ'"
        Dim dbRSCE As SqlCeDataReader = dbcmdCE.ExecuteReader
        If dbRSCE.Read Then bTableExists = True
        dbRSCE.Close()
        dbRSCE.Dispose()
        dbcmdCE.Dispose()

        ' CREATE TABLE is only run when the table is absent, so building the object on an existing
        ' database leaves its data untouched.
        If bTableExists = False Then
            CreateTable_Local()
        End If
    End Sub

    Public Function CreateTable_Local()
        Dim dbcmdCE As New SqlCeCommand

        With dbcmdCE
            .Connection = dbConnCE
            ' MID is a local identity column the class never reads or writes; rows are matched
            ' everywhere by Online_RECno instead.
            .CommandText = "CREATE TABLE MERKEZ(" & _
                    "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                     ",Online_RECno INT DEFAULT 0  " & _
                     ",Online_RECid_DBCno INT DEFAULT 0 " & _
                     ",Online_RECid_RECno INT DEFAULT 0 " & _
                     ",Online_SpecRECNo INT DEFAULT 0 " & _
                     ",Online_iptal INT DEFAULT 0 " & _
                     ",Online_fileid INT DEFAULT 0 " & _
                     ",Online_hidden INT DEFAULT 0 " & _
                     ",Online_kilitli INT DEFAULT 0  " & _
                     ",Online_degisti INT DEFAULT 0 " & _
                     ",Online_CheckSum INT DEFAULT 0 " & _
                     ",Online_create_user INT DEFAULT 0 " & _
                     ",Online_create_date DATETIME DEFAULT 0 " & _
                     ",Online_lastup_user INT DEFAULT 0 " & _
                     ",Online_lastup_date DATETIME DEFAULT 0 " & _
 ",Online_special1 nVARCHAR(4)  DEFAULT '' " & _
 ",Online_special2 nVARCHAR(4)  DEFAULT ''" & _
 ",Online_special3 nVARCHAR(4)  DEFAULT ''" & _
                     ",bTransfer INT DEFAULT 0" & _
                     ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. Download_All_FromServer calls this for
    ''' each server row, and those rows arrive with Online_RECno already set, so the key lookup
    ''' below is skipped.
    ''' </summary>
    Public Function Insert_Local()

        Dim dbcmdCE As New SqlCeCommand
        Dim dbcmd2CE As New SqlCeCommand

        ' A zero key gets the next local number, which is the local MAX plus one. For example, a
        ' local max of 41 gives 42. On an empty table MAX is NULL, the field stays 0, and the
        ' first key becomes 1.
        If Me.Online_RECno = 0 Then
            With dbcmd2CE
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(Online_RECno) as MAXID FROM MERKEZ WHERE 1=1 "
                Dim LdbRS As SqlCeDataReader = .ExecuteReader
                If LdbRS.Read Then
                    If Not IsDBNull(LdbRS("MAXID")) Then Me.Online_RECno = LdbRS("MAXID")
                End If
                LdbRS.Close()
                LdbRS.Dispose()
                .Dispose()
            End With
            Me.Online_RECno = Me.Online_RECno + 1
        End If

        With dbcmdCE
            .Connection = dbConnCE
            .CommandText = "INSERT INTO MERKEZ " & _
           "(Online_RECno," & _
" Online_RECid_DBCno," & _
"Online_RECid_RECno," & _
"Online_SpecRECNo," & _
"Online_iptal," & _
"Online_fileid," & _
"Online_hidden," & _
"Online_kilitli," & _
" Online_degisti," & _
"Online_CheckSum," & _
"Online_create_user," & _
"Online_create_date," & _
"Online_lastup_user," & _
"Online_lastup_date," & _
"Online_special1," & _
" Online_special2," & _
"Online_special3," & _
       "bTransfer" & _
       ") VALUES (" & _
Online_RECno & ", " & _
Online_RECid_DBCno & "," & _
Online_RECid_RECno & "," & _
Online_SpecRECNo & "," & _
Online_iptal & "," & _
Online_fileid & "," & _
Online_hidden & "," & _
Online_kilitli & ", " & _
Online_degisti & "," & _
Online_CheckSum & "," & _
Online_create_user & "," & _
SQLDateTime(Me.Online_create_date) & "," & _
Online_lastup_user & "," & _
SQLDateTime(Me.Online_lastup_date) & _
",'" & Replace(Trim(Online_special1), "'", " ") & "', '" & _
Replace(Trim(Online_special2), "'", " ") & "','" & _
Replace(Trim(Online_special3), "'", " ") & "'," & _
bTransfer & _
")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites the local row whose Online_RECno equals the field. Online_RECno is set to itself,
    ''' so this method cannot move a row to another key. If no row matches, nothing changes and no
    ''' error is raised.
    ''' </summary>
    Public Function Update_Local()
        Dim dbcmdCE As New SqlCeCommand

        With dbcmdCE
            .Connection = dbConnCE
            .CommandText = "UPDATE MERKEZ SET " & _
           "Online_RECno = " & Online_RECno & _
",Online_RECid_DBCno = " & Online_RECid_DBCno & _
",Online_RECid_RECno = " & Online_RECid_RECno & _
",Online_SpecRECNo = " & Online_SpecRECNo & _
",Online_iptal = " & Online_iptal & _
",Online_fileid = " & Online_fileid & _
",Online_hidden = " & Online_hidden & _
",Online_kilitli = " & Online_kilitli & _
",Online_degisti = " & Online_degisti & _
",Online_CheckSum = " & Online_CheckSum & _
",Online_create_user = " & Online_create_user & _
",Online_create_date = " & SQLDateTime(Online_create_date) & _
",Online_lastup_user = " & Online_lastup_user & _
",Online_lastup_date = " & SQLDateTime(Online_lastup_date) & _
",Online_special1 = '" & Replace(Trim(Online_special1), "'", " ") & "'" & _
",Online_special2 = '" & Replace(Trim(Online_special2), "'", " ") & "'" & _
",Online_special3 = '" & Replace(Trim(Online_special3), "'", " ") & "'" & _
",bTransfer = " & bTransfer & _
" WHERE Online_RECno = " & Online_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    Public Sub Delete_Local()
        Dim dbcmdCE As New SqlCeCommand

        With dbcmdCE
            .Connection = dbConnCE
            ' Removes only local rows with the current key; the server row is not touched.
            .CommandText = "DELETE FROM MERKEZ WHERE Online_RECno = " & Me.Online_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Returns True whenever the local connection is open, whether or not a row matched. When
    ''' nothing matches, the fields keep their previous values, so a True result does not prove the
    ''' record was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbCmdCE As New SqlCeCommand
        Dim dbRSCE As SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        dbCmdCE.Connection = dbConnCE
        dbCmdCE.CommandText = "SELECT * FROM MERKEZ WHERE Online_RECno = " & Me.Online_RECno
        dbRSCE = dbCmdCE.ExecuteReader
        If dbRSCE.Read Then
            Online_RECno = IfDBNull(dbRSCE("Online_RECno"), 0)
            Online_RECid_DBCno = IfDBNull(dbRSCE("Online_RECid_DBCno"), 0)
            Online_RECid_RECno = IfDBNull(dbRSCE("Online_RECid_RECno"), 0)
            Online_SpecRECNo = IfDBNull(dbRSCE("Online_SpecRECNo"), 0)
            Online_iptal = IfDBNull(dbRSCE("Online_iptal"), 0)
            Online_fileid = IfDBNull(dbRSCE("Online_fileid"), 0)
            Online_hidden = IfDBNull(dbRSCE("Online_hidden"), 0)
            Online_kilitli = IfDBNull(dbRSCE("Online_kilitli"), 0)
            Online_degisti = IfDBNull(dbRSCE("Online_degisti"), 0)
            Online_CheckSum = IfDBNull(dbRSCE("Online_CheckSum"), 0)
            Online_create_user = IfDBNull(dbRSCE("Online_create_user"), 0)
            Online_create_date = IfDBNull(dbRSCE("Online_create_date"), DateSerial(1900, 1, 1))
            Online_lastup_user = IfDBNull(dbRSCE("Online_lastup_user"), 0)
            Online_lastup_date = IfDBNull(dbRSCE("Online_lastup_date"), DateSerial(1900, 1, 1))
            Online_special1 = IfDBNull(dbRSCE("Online_special1"), "")
            Online_special2 = IfDBNull(dbRSCE("Online_special2"), "")
            Online_special3 = IfDBNull(dbRSCE("Online_special3"), "")
            ' Unlike the other columns, this one is not passed through IfDBNull.
            bTransfer = dbRSCE("bTransfer")
        End If
        dbRSCE.Close()
        dbRSCE.Dispose()
        dbCmdCE.Dispose()
        Select_Local = True
    End Function

    ''' <summary>
    ''' Loads the server row for the current Online_RECno into the fields. If this call had to open
    ''' the server connection, it closes it again at the end; if the connection was already open, it
    ''' leaves it open. As with Select_Local, a missing row still returns True and leaves the fields
    ''' unchanged.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbCMDSQL As New SqlClient.SqlCommand
        Dim dbRSSQL As SqlClient.SqlDataReader
        Dim bAlreadyConnected As Boolean

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            ' StartDBConn is expected to return False when the server cannot be reached. The user
            ' gets a message and the function returns False without querying.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If

        dbCMDSQL.Connection = dbConn
        ' bTransfer is not in this list because it only exists locally.
        dbCMDSQL.CommandText = "SELECT Online_RECno, Online_RECid_DBCno,Online_RECid_RECno,Online_SpecRECNo,Online_iptal,Online_fileid,Online_hidden,Online_kilitli, Online_degisti,Online_CheckSum,Online_create_user,Online_create_date,Online_lastup_user,Online_lastup_date,Online_special1, Online_special2,Online_special3 FROM MERKEZ WHERE Online_RECno = " & Online_RECno
        dbRSSQL = dbCMDSQL.ExecuteReader
        If dbRSSQL.Read Then
            Online_RECno = IfDBNull(dbRSSQL("Online_RECno"), 0)
            Online_RECid_DBCno = IfDBNull(dbRSSQL("Online_RECid_DBCno"), 0)
            Online_RECid_RECno = IfDBNull(dbRSSQL("Online_RECid_RECno"), 0)
            Online_SpecRECNo = IfDBNull(dbRSSQL("Online_SpecRECNo"), 0)
            Online_iptal = IfDBNull(dbRSSQL("Online_iptal"), 0)
            Online_fileid = IfDBNull(dbRSSQL("Online_fileid"), 0)
            Online_hidden = IfDBNull(dbRSSQL("Online_hidden"), 0)
            Online_kilitli = IfDBNull(dbRSSQL("Online_kilitli"), 0)
            Online_degisti = IfDBNull(dbRSSQL("Online_degisti"), 0)
            Online_CheckSum = IfDBNull(dbRSSQL("Online_CheckSum"), 0)
            Online_create_user = IfDBNull(dbRSSQL("Online_create_user"), 0)
            Online_create_date = IfDBNull(dbRSSQL("Online_create_date"), DateSerial(1900, 1, 1))
            Online_lastup_user = IfDBNull(dbRSSQL("Online_lastup_user"), 0)
            Online_lastup_date = IfDBNull(dbRSSQL("Online_lastup_date"), DateSerial(1900, 1, 1))
            Online_special1 = IfDBNull(dbRSSQL("Online_special1"), "")
            Online_special2 = IfDBNull(dbRSSQL("Online_special2"), "")
            Online_special3 = IfDBNull(dbRSSQL("Online_special3"), "")
        End If
        dbRSSQL.Close()
        Select_Online = True

        If bAlreadyConnected = False Then StopDBConn()
    End Function

    ''' <summary>
    ''' Sends the current fields to the server. It inserts a new row when Online_RECno is 0 and
    ''' otherwise updates the row with that key. Any runtime error jumps to HataVar, which shows the
    ''' error and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        Dim bAlreadyConnected As Boolean
        Dim bAddNewRECORD As Boolean = False
        Dim dbcmdSQL As New System.Data.SqlClient.SqlCommand
        Dim dbRSSQL As System.Data.SqlClient.SqlDataReader

        On Error GoTo HataVar

        UploadToServer = False
        ' Requires the local connection to be open even though only the server is written, so the
        ' upload is refused when the local database is unavailable.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If
        dbcmdSQL.Connection = dbConn

        ' The initial True is always overwritten by the key test that follows.
        bAddNewRECORD = True
        If Me.Online_RECno = 0 Then
            bAddNewRECORD = True
        Else
            bAddNewRECORD = False
        End If

        If bAddNewRECORD = True Then
            With dbcmdSQL
                ' Online_RECno is left out so the server assigns it. Both the creating user and
                ' the last-update user come from glb_User_no, and both dates come from the server
                ' clock through GETDATE(). The local create and update fields are not sent and are
                ' not refreshed afterwards.
                .CommandText = "INSERT INTO MERKEZ " & _
               "(Online_RECid_DBCno," & _
"Online_RECid_RECno," & _
"Online_SpecRECNo," & _
"Online_iptal," & _
"Online_fileid," & _
"Online_hidden," & _
"Online_kilitli," & _
" Online_degisti," & _
"Online_CheckSum," & _
"Online_create_user," & _
"Online_create_date," & _
"Online_lastup_user," & _
"Online_lastup_date," & _
"Online_special1," & _
" Online_special2," & _
"Online_special3" & _
       ") VALUES (" & _
Online_RECid_DBCno & "," & _
Online_RECid_RECno & "," & _
Online_SpecRECNo & "," & _
Online_iptal & "," & _
Online_fileid & "," & _
Online_hidden & "," & _
Online_kilitli & "," & _
Online_degisti & "," & _
Online_CheckSum & "," & _
glb_User_no & ", GETDATE()," & _
glb_User_no & ",GETDATE()" & _
",'" & Replace(Trim(Online_special1), "'", " ") & "','" & _
Replace(Trim(Online_special2), "'", " ") & "','" & _
Replace(Trim(Online_special3), "'", " ") & "')"
                .ExecuteNonQuery()
            End With
            'YENİ eklenen KAYITTA Online_RECid_RECno PRIMARY KEY IMIZE EŞİTLENİYOR
            dbcmdSQL.CommandText = "UPDATE MERKEZ SET Online_RECid_RECno=Online_RECno WHERE Online_RECno=@@IDENTITY"
            dbcmdSQL.ExecuteNonQuery()

            dbcmdSQL.CommandText = "select @@IDENTITY as RECid"
            dbRSSQL = dbcmdSQL.ExecuteReader
            If dbRSSQL.Read Then
                ' The field now holds the server-assigned key, so a later call to this method
                ' takes the update branch instead of inserting again.
                Online_RECno = dbRSSQL("RECid")
            End If
            dbRSSQL.Close()
        Else
            With dbcmdSQL
                ' The update leaves the create user and create date unchanged and only stamps the
                ' last-update user and time with the server clock.
                .CommandText = "UPDATE MERKEZ SET " & _
                    "Online_RECid_DBCno = " & Online_RECid_DBCno & _
",Online_RECid_RECno = " & Online_RECid_RECno & _
",Online_SpecRECNo = " & Online_SpecRECNo & _
",Online_iptal = " & Online_iptal & _
",Online_fileid = " & Online_fileid & _
",Online_hidden = " & Online_hidden & _
",Online_kilitli = " & Online_kilitli & _
",Online_degisti = " & Online_degisti & _
",Online_CheckSum = " & Online_CheckSum & _
",Online_lastup_user = " & glb_User_no & ",Online_lastup_date = GETDATE()" & _
",Online_special1 = '" & Replace(Trim(Online_special1), "'", " ") & "'" & _
",Online_special2 = '" & Replace(Trim(Online_special2), "'", " ") & "'" & _
",Online_special3 = '" & Replace(Trim(Online_special3), "'", " ") & "' WHERE Online_RECno = " & Online_RECno
                .ExecuteNonQuery()
            End With
        End If

        If bAlreadyConnected = False Then
            StopDBConn()
        End If
        ' Returning here keeps the success path from falling into the HataVar handler below.
        Return (True)
HataVar:
        UploadToServer = False
        ' The reader is only assigned in the insert branch, so the Nothing check stops the handler
        ' from failing when the error came from the update branch.
        If Not dbRSSQL Is Nothing Then dbRSSQL.Close()
        If bAlreadyConnected = False AndAlso dbConn.State <> ConnectionState.Closed Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. With bOnlyModified False, the local table is
    ''' emptied first and every row matching sFilter is reloaded. With True, only rows whose
    ''' last-update date is on or after the newest local date are fetched, and each one is inserted
    ''' or updated by key. Progress is published through the glb_Proses globals.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bAlreadyConnected As Boolean
        Dim dbcmdSQL As New System.Data.SqlClient.SqlCommand
        Dim dbcmdCE2 As New SqlCeCommand
        Dim dbcmdCE As New SqlCeCommand

        Dim dbRSSQL As System.Data.SqlClient.SqlDataReader
        Dim dbRSCE As SqlCeDataReader
        Dim bAddNewRECORD As Boolean
        Dim sQueryFilter As String = sFilter

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If

        ' The full reload deletes every local row, not only the rows matching sFilter, before
        ' fetching from the server.
        If bOnlyModified = False Then
            'TÜM TABLONU SİL
            With dbcmdCE
                .Connection = dbConnCE
                .CommandText = "DELETE FROM MERKEZ"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'SADECE DEĞİŞENLERİ EKLEME/UPDATE LOCAL'de YAP
            With dbcmdCE2
                .Connection = dbConnCE
                ' The newest local date is taken within sFilter, so a filtered sync only compares
                ' against local rows in the same subset.
                .CommandText = "SELECT MAX(Online_lastup_date) as MAX_EditDate FROM MERKEZ WHERE 1=1 " & sFilter
                dbRSCE = .ExecuteReader
                If dbRSCE.Read Then
                    If Not IsDBNull(dbRSCE("MAX_EditDate")) Then
                        ' The >= comparison fetches again the rows stamped with exactly the newest
                        ' local date. They already exist locally, so the existence check below
                        ' updates them instead of adding duplicates. If the local MAX is NULL, no
                        ' date condition is added and every filtered row is fetched.
                        sQueryFilter = sQueryFilter & " AND Online_lastup_date>=" & SQLDateTime(dbRSCE("MAX_EditDate")) & " "
                    End If
                End If
                dbRSCE.Close()
                dbRSCE.Dispose()
                .Dispose()
            End With
        End If

        dbcmdSQL.Connection = dbConn
        'ToplamKayit SAYISINI BUL
        dbcmdSQL.CommandText = "SELECT COUNT(*) ToplamKayit FROM MERKEZ WHERE 1=1 " & sQueryFilter
        dbRSSQL = dbcmdSQL.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dbRSSQL.Read Then
            glb_ProsesMaxRecord = IfDBNull(dbRSSQL("ToplamKayit"), 0)
        End If
        dbRSSQL.Close()

        dbcmdSQL.CommandText = "SELECT Online_RECno, Online_RECid_DBCno,Online_RECid_RECno,Online_SpecRECNo,Online_iptal,Online_fileid,Online_hidden,Online_kilitli, Online_degisti,Online_CheckSum,Online_create_user,Online_create_date,Online_lastup_user,Online_lastup_date,Online_special1, Online_special2,Online_special3 FROM MERKEZ  WHERE 1=1 " & sQueryFilter
        ' Rows arrive oldest change first and are then ordered by key, so an interrupted sync has
        ' already stored the earlier changes.
        dbcmdSQL.CommandText = dbcmdSQL.CommandText & "  ORDER BY Online_lastup_date,Online_RECno "
        Try
        dbRSSQL = dbcmdSQL.ExecuteReader

        Do While dbRSSQL.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            Online_RECno = IfDBNull(dbRSSQL("Online_RECno"), 0)
            Online_RECid_DBCno = IfDBNull(dbRSSQL("Online_RECid_DBCno"), 0)
            Online_RECid_RECno = IfDBNull(dbRSSQL("Online_RECid_RECno"), 0)
            Online_SpecRECNo = IfDBNull(dbRSSQL("Online_SpecRECNo"), 0)
            Online_iptal = IfDBNull(dbRSSQL("Online_iptal"), 0)
            Online_fileid = IfDBNull(dbRSSQL("Online_fileid"), 0)
            Online_hidden = IfDBNull(dbRSSQL("Online_hidden"), 0)
            Online_kilitli = IfDBNull(dbRSSQL("Online_kilitli"), 0)
            Online_degisti = IfDBNull(dbRSSQL("Online_degisti"), 0)
            Online_CheckSum = IfDBNull(dbRSSQL("Online_CheckSum"), 0)
            Online_create_user = IfDBNull(dbRSSQL("Online_create_user"), 0)
            Online_create_date = IfDBNull(dbRSSQL("Online_create_date"), DateSerial(1900, 1, 1))
            Online_lastup_user = IfDBNull(dbRSSQL("Online_lastup_user"), 0)
            Online_lastup_date = IfDBNull(dbRSSQL("Online_lastup_date"), DateSerial(1900, 1, 1))
            Online_special1 = IfDBNull(dbRSSQL("Online_special1"), "")
            Online_special2 = IfDBNull(dbRSSQL("Online_special2"), "")
            Online_special3 = IfDBNull(dbRSSQL("Online_special3"), "")

            ' An empty filter only happens after a full reload with no sFilter, or an incremental
            ' sync on an empty local table. In both cases the local table has no rows, so
            ' inserting without an existence check cannot collide.
            If sQueryFilter = "" Then
                'Tüm tablo silinecek
                Insert_Local()
            Else
                bAddNewRECORD = True
                dbcmdCE = New SqlCeCommand
                With dbcmdCE
                    .Connection = dbConnCE
                    ' Checks whether the key already exists locally to choose between insert and
                    ' update. For example, a server row with key 42 is updated if 42 is present
                    ' locally and inserted otherwise.
                    .CommandText = "SELECT Online_RECno FROM MERKEZ WHERE Online_RECno=" & Online_RECno
                    dbRSCE = .ExecuteReader
                    If dbRSCE.Read Then bAddNewRECORD = False
                    dbRSCE.Close()
                    dbRSCE.Dispose()
                    .Dispose()
                End With

                If bAddNewRECORD = True Then
                    Insert_Local()
                Else
                    Update_Local()
                End If

            End If

            ' Keeps the UI responsive during a long loop, so progress can be shown and a cancel
            ' request can set glb_ProsesCanceled.
            Call Application.DoEvents()
            ' Cancelling stops after the current row. The rows already written stay, and the
            ' function still returns True.
            If glb_ProsesCanceled Then Exit Do
        Loop
        dbRSSQL.Close()
        Catch
            ' Before rethrowing, the handler closes the reader and releases a server connection
            ' opened by this call, so the caller receives the original exception without a
            ' leftover open connection.
            If Not dbRSSQL.IsClosed Then dbRSSQL.Close()
            If bAlreadyConnected = False Then StopDBConn()
            Throw
        End Try

        Download_All_FromServer = True
        If bAlreadyConnected = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Drops the local table only after confirming it exists, so calling this on a database without
    ''' MERKEZ does nothing; it also does nothing when the local connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dbcmdCE As New SqlCeCommand
        Dim bTableExists As Boolean = False
        dbcmdCE.Connection = dbConnCE
        dbcmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='MERKEZ'"
        Dim dbRSCE As SqlCeDataReader = dbcmdCE.ExecuteReader
        If dbRSCE.Read Then bTableExists = True
        dbRSCE.Close()
        dbRSCE.Dispose()
        dbcmdCE.Dispose()

        If bTableExists = True Then
            dbcmdCE = New SqlCeCommand
            With dbcmdCE
                .Connection = dbConnCE
                .CommandText = "DROP TABLE MERKEZ"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

#End Region

End Class
