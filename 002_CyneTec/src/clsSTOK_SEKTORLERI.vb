Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Net.Sockets

''' <summary>
''' Holds one STOK_SEKTORLERI row in public fields and copies it between a local SQL Server CE
''' database (dbConnCE) and a remote SQL Server (dbConn). The constructor creates the local table
''' when it is missing. Insert_Local, Update_Local, Delete_Local and Select_Local work on the local
''' row keyed by sktr_RECno. Select_Online, UploadToServer and Download_All_FromServer talk to the
''' server, and the download writes each server row locally through Insert_Local or Update_Local.
''' Every method reads and writes the instance fields rather than taking parameters, so callers set
''' sktr_RECno and the data fields before a call and read the fields afterward. The server methods
''' compile only when PocketPC is not 1.
''' </summary>
Public Class clsSTOK_SEKTORLERI
    ''' <summary>
    ''' Key used by every WHERE clause in this class. A value of 0 means no number has been assigned
    ''' yet: Insert_Local then takes the local maximum plus one, and UploadToServer inserts a new
    ''' server row instead of updating.
    ''' </summary>
    Public sktr_RECno As Long = 0
    Public sktr_RECid_DBCno As Integer = 0
    Public sktr_RECid_RECno As Long = 0
    Public sktr_SpecRECno As Long = 0
    Public sktr_iptal As Long = 0
    Public sktr_fileid As Integer = 0
    Public sktr_hidden As Long = 0
    Public sktr_kilitli As Long = 0
    Public sktr_degisti As Long = 0
    Public sktr_checksum As Long = 0

    Public sktr_create_user As Integer = 0
    ''' <summary>
    ''' 1900-01-01 is also the value the Select methods and the download loop put back when a date
    ''' column is NULL.
    ''' </summary>
    Public sktr_create_date As Date = DateSerial(1900, 1, 1)
    Public sktr_lastup_user As Integer = 0
    Public sktr_lastup_date As Date = DateSerial(1900, 1, 1)
    Public sktr_special1 As String = ""
    Public sktr_special2 As String = ""
    Public sktr_special3 As String = ""

    Public sktr_kod As String = ""
    Public sktr_ismi As String = ""
    Public sktr_muhkodu As String = ""


    ''' <summary>
    ''' Only the local methods read or write this field; the server queries neither select nor set
    ''' it. During a download, every inserted or updated local row gets whatever value the instance
    ''' held before the loop.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Raw SQL appended after "WHERE 1=1" in the download queries, so it must be empty or begin
    ''' with a condition such as " AND ...". When it is non-empty, the download checks each row for
    ''' existence before writing it.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local schema. MID is the table's own identity key; sktr_RECno has no unique
    ''' constraint, so its uniqueness rests on Insert_Local and the download logic. Insert_Local
    ''' only trims values and replaces quotes, so it does not shorten text to the column widths: 4
    ''' characters for the special columns and muhkodu, 25 for kod and 40 for ismi. The Long fields
    ''' are stored in INT columns.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim SqlComm As New SqlCeCommand
        SqlComm.Connection = dbConnCE
        SqlComm.CommandText = "CREATE TABLE STOK_SEKTORLERI(" & _
        "MID INT IDENTITY(1,1) PRIMARY KEY ," & _
        "sktr_RECno INT DEFAULT 0 " & _
        " ,sktr_RECid_DBCno INT DEFAULT 0 " & _
        ",sktr_RECid_RECno INT DEFAULT 0 " & _
        ",sktr_SpecRECno INT DEFAULT 0 " & _
        ",sktr_iptal INT DEFAULT 0 " & _
        ",sktr_fileid INT DEFAULT 0 " & _
        ",sktr_hidden INT DEFAULT 0 " & _
        ",sktr_kilitli INT DEFAULT 0 " & _
        " ,sktr_degisti INT DEFAULT 0 " & _
        ",sktr_checksum INT DEFAULT 0 " & _
        ",sktr_create_user INT DEFAULT 0 " & _
        ",sktr_create_date DATETIME DEFAULT 0 " & _
        ",sktr_lastup_user INT DEFAULT 0 " & _
        ",sktr_lastup_date DATETIME DEFAULT 0 " & _
        ",sktr_special1 nVARCHAR(4)  DEFAULT '' " & _
        ",sktr_special2 nVARCHAR(4)  DEFAULT ''" & _
        ",sktr_special3 nVARCHAR(4)  DEFAULT ''" & _
        ",sktr_kod nVARCHAR(25)  DEFAULT ''" & _
        ",sktr_ismi nVARCHAR(40)  DEFAULT ''" & _
        ",sktr_muhkodu nVARCHAR(4)  DEFAULT ''" & _
        ",bTransfer INT DEFAULT 0)"
        SqlComm.ExecuteNonQuery()
        SqlComm.Dispose()
        SqlComm = Nothing

    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row. A non-zero sktr_RECno is kept as given, which
    ''' lets downloaded rows keep their server numbers. Only a zero value triggers local numbering.
    ''' </summary>
    Public Function Insert_Local()

        Dim SqlComm As New SqlCeCommand
        Dim SqlCommand1 As New SqlCeCommand
        Dim aReader As SqlCeDataReader
        ' For example, if the local maximum is 41, the new row gets 42. On an empty table MAX
        ' returns NULL, the field stays 0, and the new row gets 1. The field keeps the assigned
        ' number after the insert.
        If sktr_RECno = 0 Then
            SqlCommand1.Connection = dbConnCE
            SqlCommand1.CommandText = "SELECT MAX(sktr_RECno) as MAXID FROM STOK_SEKTORLERI WHERE 1=1 "
            aReader = SqlCommand1.ExecuteReader
            If aReader.Read Then
                If Not IsDBNull(aReader("MAXID")) Then
                    sktr_RECno = aReader("MAXID")
                End If
            End If
            aReader.Close()
            aReader.Dispose()
            SqlCommand1.Dispose()
            sktr_RECno = sktr_RECno + 1
        End If

        SqlComm.Connection = dbConnCE
        ' The values are concatenated into the statement text. Each string is trimmed and its
        ' apostrophes are turned into spaces so the quoted literal stays well formed, so "A'B" is
        ' stored as "A B". Both dates pass through SQLDateTime.
        SqlComm.CommandText = "INSERT INTO STOK_SEKTORLERI (sktr_RECno, sktr_RECid_DBCno,sktr_RECid_RECno,sktr_SpecRECno,sktr_iptal,sktr_fileid,sktr_hidden,sktr_kilitli, " & _
                "sktr_degisti,sktr_checksum,sktr_create_user,sktr_create_date,sktr_lastup_user,sktr_lastup_date,sktr_special1, " & _
                "sktr_special2,sktr_special3,sktr_kod,sktr_ismi,sktr_muhkodu,bTransfer) " & _
                "VALUES (" & sktr_RECno & ", " & _
                sktr_RECid_DBCno & "," & sktr_RECid_RECno & "," & sktr_SpecRECno & "," & sktr_iptal & "," & sktr_fileid & "," & sktr_hidden & "," & sktr_kilitli & ", " & sktr_degisti & "," & sktr_checksum & "," & sktr_create_user & "," & SQLDateTime(sktr_create_date) & "," & sktr_lastup_user & "," & SQLDateTime(sktr_lastup_date) & ",'" & Replace(Trim(sktr_special1), "'", " ") & "', '" & _
                Replace(Trim(sktr_special2), "'", " ") & "','" & Replace(Trim(sktr_special3), "'", " ") & "','" & Replace(Trim(sktr_kod), "'", " ") & "','" & Replace(Trim(sktr_ismi), "'", " ") & "','" & Replace(Trim(sktr_muhkodu), "'", " ") & "'," & bTransfer & ")"

        SqlComm.ExecuteNonQuery()
        SqlComm.Dispose()
        SqlComm = Nothing

    End Function
    ''' <summary>
    ''' Overwrites every column of each local row whose sktr_RECno equals the field, including
    ''' sktr_RECno itself with the same value. If no row matches, nothing changes and no error is
    ''' raised. Strings are cleaned the same way as in Insert_Local.
    ''' </summary>
    Public Function Update_Local()
        Dim SqlComm As New SqlCeCommand
        SqlComm.Connection = dbConnCE
        SqlComm.CommandText = "UPDATE STOK_SEKTORLERI SET sktr_RECno = " & sktr_RECno & ",sktr_RECid_DBCno = " & sktr_RECid_DBCno & ",sktr_RECid_RECno = " & sktr_RECid_RECno & "," & _
                        "sktr_SpecRECno = " & sktr_SpecRECno & ",sktr_iptal = " & sktr_iptal & ",sktr_fileid = " & sktr_fileid & "," & _
                        "sktr_hidden = " & sktr_hidden & ",sktr_kilitli = " & sktr_kilitli & ",sktr_degisti = " & _
                        sktr_degisti & ",sktr_checksum = " & sktr_checksum & ",sktr_create_user = " & _
                        sktr_create_user & ",sktr_create_date = " & SQLDateTime(sktr_create_date) & ",sktr_lastup_user = " & sktr_lastup_user & _
                        ",sktr_lastup_date = " & SQLDateTime(sktr_lastup_date) & ",sktr_special1 = '" & Replace(Trim(sktr_special1), "'", " ") & "',sktr_special2 = '" & _
                         Replace(Trim(sktr_special2), "'", " ") & "',sktr_special3 = '" & Replace(Trim(sktr_special3), "'", " ") & "',sktr_kod = '" & Replace(Trim(sktr_kod), "'", " ") & "',sktr_ismi = '" & Replace(Trim(sktr_ismi), "'", " ") & "',sktr_muhkodu = '" & Replace(Trim(sktr_muhkodu), "'", " ") & "' ," & _
                     "bTransfer = " & bTransfer & " WHERE sktr_RECno = " & sktr_RECno


        SqlComm.ExecuteNonQuery()
        SqlComm.Dispose()
        SqlComm = Nothing
    End Function
    ''' <summary>
    ''' Removes every local row carrying the current sktr_RECno. With sktr_RECno at 0 it targets
    ''' rows stored with 0.
    ''' </summary>
    Public Sub Delete_Local()
        Dim SqlComm As New SqlCeCommand
        SqlComm.Connection = dbConnCE
        SqlComm.CommandText = "DELETE FROM STOK_SEKTORLERI WHERE sktr_RECno = " & sktr_RECno
        SqlComm.ExecuteNonQuery()
        SqlComm.Dispose()
        SqlComm = Nothing

    End Sub
    ''' <summary>
    ''' Returns False without running a query when the local connection is not open. On a match it
    ''' loads all fields and returns True. When no row matches, it returns False and leaves the
    ''' fields as they were. Only the first matching row is read.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim SqlComm As New SqlCeCommand
        Dim SqlAdapter As SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        SqlComm.Connection = dbConnCE
        SqlComm.CommandText = "SELECT * FROM STOK_SEKTORLERI WHERE sktr_RECno = " & sktr_RECno

        SqlAdapter = SqlComm.ExecuteReader


        If SqlAdapter.Read Then
            sktr_RECno = IfDBNull(SqlAdapter("sktr_RECno"), 0)
            sktr_RECid_DBCno = IfDBNull(SqlAdapter("sktr_RECid_DBCno"), 0)
            sktr_RECid_RECno = IfDBNull(SqlAdapter("sktr_RECid_RECno"), 0)
            sktr_SpecRECno = IfDBNull(SqlAdapter("sktr_SpecRECno"), 0)
            sktr_iptal = IfDBNull(SqlAdapter("sktr_iptal"), 0)
            sktr_fileid = IfDBNull(SqlAdapter("sktr_fileid"), 0)
            sktr_hidden = IfDBNull(SqlAdapter("sktr_hidden"), 0)
            sktr_kilitli = IfDBNull(SqlAdapter("sktr_kilitli"), 0)
            sktr_degisti = IfDBNull(SqlAdapter("sktr_degisti"), 0)
            sktr_checksum = IfDBNull(SqlAdapter("sktr_checksum"), 0)
            sktr_create_user = IfDBNull(SqlAdapter("sktr_create_user"), 0)
            sktr_create_date = IfDBNull(SqlAdapter("sktr_create_date"), DateSerial(1900, 1, 1))
            sktr_lastup_user = IfDBNull(SqlAdapter("sktr_lastup_user"), 0)

            sktr_lastup_date = IfDBNull(SqlAdapter("sktr_lastup_date"), DateSerial(1900, 1, 1))
            sktr_special1 = IfDBNull(SqlAdapter("sktr_special1"), "")
            sktr_special2 = IfDBNull(SqlAdapter("sktr_special2"), "")
            sktr_special3 = IfDBNull(SqlAdapter("sktr_special3"), "")
            sktr_kod = IfDBNull(SqlAdapter("sktr_kod"), "")
            sktr_ismi = IfDBNull(SqlAdapter("sktr_ismi"), "")
            sktr_muhkodu = IfDBNull(SqlAdapter("sktr_muhkodu"), "")

            ' Read without IfDBNull. Insert_Local and Update_Local always write a value to this
            ' column.
            bTransfer = SqlAdapter("bTransfer")

            Select_Local = True
        End If

        SqlAdapter.Close()
        SqlAdapter.Dispose()
        SqlComm.Dispose()
        SqlComm = Nothing


    End Function
    ''' <summary>
    ''' Loads the server row for sktr_RECno into the fields and returns True on a match. bTransfer
    ''' is not selected, so it keeps its value. OpenDB records whether dbConn was already open, so
    ''' the method calls StopDBConn only for a connection it opened itself. When StartDBConn reports
    ''' False, it shows a message and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
#If Not PocketPC = 1 Then
        Dim OpenDB As Boolean
        Dim SqlComm As New SqlCommand
        Dim SqlAdapter As SqlDataReader
        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            OpenDB = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            OpenDB = True
        End If

        SqlComm.Connection = dbConn
        SqlComm.CommandText = "SELECT sktr_RECno, sktr_RECid_DBCno,sktr_RECid_RECno,sktr_SpecRECno,sktr_iptal,sktr_fileid,sktr_hidden,sktr_kilitli, " & _
                "sktr_degisti,sktr_checksum,sktr_create_user,sktr_create_date,sktr_lastup_user,sktr_lastup_date,sktr_special1, " & _
                "sktr_special2,sktr_special3,sktr_kod,sktr_ismi,sktr_muhkodu FROM STOK_SEKTORLERI WHERE sktr_RECno = " & sktr_RECno

        SqlAdapter = SqlComm.ExecuteReader


        If SqlAdapter.Read Then
            sktr_RECno = IfDBNull(SqlAdapter("sktr_RECno"), 0)
            sktr_RECid_DBCno = IfDBNull(SqlAdapter("sktr_RECid_DBCno"), 0)
            sktr_RECid_RECno = IfDBNull(SqlAdapter("sktr_RECid_RECno"), 0)
            sktr_SpecRECno = IfDBNull(SqlAdapter("sktr_SpecRECno"), 0)
            sktr_iptal = IfDBNull(SqlAdapter("sktr_iptal"), 0)
            sktr_fileid = IfDBNull(SqlAdapter("sktr_fileid"), 0)
            sktr_hidden = IfDBNull(SqlAdapter("sktr_hidden"), 0)
            sktr_kilitli = IfDBNull(SqlAdapter("sktr_kilitli"), 0)
            sktr_degisti = IfDBNull(SqlAdapter("sktr_degisti"), 0)
            sktr_checksum = IfDBNull(SqlAdapter("sktr_checksum"), 0)
            sktr_create_user = IfDBNull(SqlAdapter("sktr_create_user"), 0)
            sktr_create_date = IfDBNull(SqlAdapter("sktr_create_date"), DateSerial(1900, 1, 1))
            sktr_lastup_user = IfDBNull(SqlAdapter("sktr_lastup_user"), 0)

            sktr_lastup_date = IfDBNull(SqlAdapter("sktr_lastup_date"), DateSerial(1900, 1, 1))
            sktr_special1 = IfDBNull(SqlAdapter("sktr_special1"), "")
            sktr_special2 = IfDBNull(SqlAdapter("sktr_special2"), "")
            sktr_special3 = IfDBNull(SqlAdapter("sktr_special3"), "")
            sktr_kod = IfDBNull(SqlAdapter("sktr_kod"), "")
            sktr_ismi = IfDBNull(SqlAdapter("sktr_ismi"), "")
            sktr_muhkodu = IfDBNull(SqlAdapter("sktr_muhkodu"), "")

            Select_Online = True
        End If

        SqlAdapter.Close()



        If OpenDB = False Then
            StopDBConn()
        End If
#End If
    End Function
    ''' <summary>
    ''' Sends the fields to the server. It inserts when sktr_RECno is 0 and otherwise updates the
    ''' server row with that number. It returns False after showing a message if either connection
    ''' is unavailable, and it returns True once the statements have run.
    ''' </summary>
    Public Function UploadToServer() As Boolean
#If Not PocketPC = 1 Then
        ' Any runtime error below jumps to Hata, which cleans up and returns False instead of
        ' throwing to the caller.
        On Error GoTo Hata
        Dim OpenDB As Boolean
        Dim InsertOnline As Boolean
        Dim SqlComm As New SqlCommand
        Dim SqlAdapter As SqlDataReader
        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            OpenDB = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            OpenDB = True
        End If


        SqlComm.Connection = dbConn
        ' Only the sktr_RECno test below decides the branch; this first assignment is overwritten
        ' right away.
        InsertOnline = True
        If sktr_RECno = 0 Then
            InsertOnline = True
        Else
            InsertOnline = False
        End If

        If InsertOnline = True Then

            ' sktr_RECno is left out of the column list, so the server generates it, as the
            ' @@IDENTITY read below shows. Both user columns get glb_User_no and both dates get
            ' GETDATE(), so the instance's own user and date fields are not sent.
            SqlComm.CommandText = "INSERT INTO STOK_SEKTORLERI (sktr_RECid_DBCno,sktr_RECid_RECno,sktr_SpecRECno,sktr_iptal,sktr_fileid,sktr_hidden,sktr_kilitli, " & _
                "sktr_degisti,sktr_checksum,sktr_create_user,sktr_create_date,sktr_lastup_user,sktr_lastup_date,sktr_special1, " & _
                "sktr_special2,sktr_special3,sktr_kod,sktr_ismi,sktr_muhkodu) " & _
                "VALUES (" & sktr_RECid_DBCno & "," & sktr_RECid_RECno & "," & sktr_SpecRECno & "," & sktr_iptal & "," & sktr_fileid & "," & sktr_hidden & "," & sktr_kilitli & "," & sktr_degisti & "," & sktr_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(sktr_special1), "'", " ") & "','" & Replace(Trim(sktr_special2), "'", " ") & "','" & Replace(Trim(sktr_special3), "'", " ") & "','" & Replace(Trim(sktr_kod), "'", " ") & "','" & Replace(Trim(sktr_ismi), "'", " ") & "','" & Replace(Trim(sktr_muhkodu), "'", " ") & "' )"

            SqlComm.ExecuteNonQuery()

            ' Copies the newly generated sktr_RECno into sktr_RECid_RECno for the row just
            ' inserted. @@IDENTITY holds the last identity value on this connection, so these
            ' statements must run right after the insert and on the same connection.
            SqlComm.CommandText = "UPDATE STOK_SEKTORLERI SET sktr_RECid_RECno=sktr_RECno WHERE sktr_RECno=@@IDENTITY"
            SqlComm.ExecuteNonQuery()

            ' Stores the server number in sktr_RECno, so the next UploadToServer call on this
            ' instance updates that row instead of inserting a duplicate. The local date and user
            ' fields are not refreshed with the server values.
            SqlComm.CommandText = "select @@IDENTITY as RECid"
            SqlAdapter = SqlComm.ExecuteReader
            If SqlAdapter.Read Then
                sktr_RECno = SqlAdapter("RECid")
            End If
            SqlAdapter.Close()


        Else
            ' The update leaves the create user and date as they are on the server and stamps the
            ' last-update user and date. If no server row has this number, nothing is written and
            ' the method still returns True.
            SqlComm.CommandText = "UPDATE STOK_SEKTORLERI SET sktr_RECid_DBCno = " & sktr_RECid_DBCno & ",sktr_RECid_RECno = " & sktr_RECid_RECno & "," & _
            "sktr_SpecRECno = " & sktr_SpecRECno & ",sktr_iptal = " & sktr_iptal & ",sktr_fileid = " & sktr_fileid & "," & _
            "sktr_hidden = " & sktr_hidden & ",sktr_kilitli = " & sktr_kilitli & ",sktr_degisti = " & _
            sktr_degisti & ",sktr_checksum = " & sktr_checksum & ",sktr_lastup_user = " & glb_User_no & ",sktr_lastup_date = GETDATE()" & _
            ",sktr_special1 = '" & Replace(Trim(sktr_special1), "'", " ") & "',sktr_special2 = '" & Replace(Trim(sktr_special2), "'", " ") & "',sktr_special3 = '" & Replace(Trim(sktr_special3), "'", " ") & "',sktr_kod = '" & Replace(Trim(sktr_kod), "'", " ") & "',sktr_ismi = '" & Replace(Trim(sktr_ismi), "'", " ") & "',sktr_muhkodu = '" & Replace(Trim(sktr_muhkodu), "'", " ") & "' WHERE sktr_RECno = " & sktr_RECno

            SqlComm.ExecuteNonQuery()
            SqlComm = Nothing
        End If
        If OpenDB = False Then
            StopDBConn()
        End If

        UploadToServer = True

        Exit Function
' Closes the reader if it is still open, and closes the server connection only if this call opened
' it. It then shows the error number and description.
Hata:
        UploadToServer = False
        If Not SqlAdapter Is Nothing AndAlso Not SqlAdapter.IsClosed Then SqlAdapter.Close()
        If OpenDB = False AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

#End If
    End Function
    ''' <summary>
    ''' Fills the local table from the server. With bOnlyModified False, it deletes every local row
    ''' first; this includes rows outside sFilter. With True, it fetches only server rows changed at
    ''' or after the newest local sktr_lastup_date. When the method ends, the fields hold the last
    ''' downloaded row.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
#If Not PocketPC = 1 Then
        Dim OpenDB As Boolean
        Dim InsertLocal As Boolean
        Dim SqlComm As New SqlCommand
        Dim SqlCommRead As New SqlCeCommand
        Dim SqlAdapter As SqlDataReader
        Dim SqlAdapter1 As SqlCeDataReader
        Dim sDateFilter As String = ""
        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            OpenDB = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            OpenDB = True
        End If

        If bOnlyModified = False Then
            SqlCommRead.Connection = dbConnCE
            SqlCommRead.CommandText = "DELETE FROM STOK_SEKTORLERI"
            SqlCommRead.ExecuteNonQuery()
            SqlCommRead.Dispose()

        Else
            SqlCommRead.Connection = dbConnCE
            ' The lower bound uses >= so rows sharing the newest local timestamp come back again
            ' and are updated rather than missed. For example, with a local maximum of 10:00,
            ' server rows stamped 10:00 and 10:05 are both fetched. The 10:00 row already exists,
            ' so it goes to Update_Local. If the local table is empty, MAX is NULL and no date
            ' bound is added.
            SqlCommRead.CommandText = "SELECT MAX(sktr_lastup_date) as MAX_EditDate FROM STOK_SEKTORLERI WHERE 1=1 " & sFilter
            SqlAdapter1 = SqlCommRead.ExecuteReader
            If SqlAdapter1.Read Then
                If Not IsDBNull(SqlAdapter1("MAX_EditDate")) Then
                    sDateFilter = " AND sktr_lastup_date>=" & SQLDateTime(SqlAdapter1("MAX_EditDate")) & " "
                End If
            End If
            SqlAdapter1.Close()
            SqlAdapter1.Dispose()
            SqlCommRead.Dispose()


        End If


        SqlComm.Connection = dbConn

        ' Sets glb_ProsesMaxRecord to the number of rows the next query will return and resets
        ' glb_ProsesActiveRecord. The loop advances glb_ProsesActiveRecord as a progress count.
        SqlComm.CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_SEKTORLERI WHERE 1=1 " & sFilter & sDateFilter
        SqlAdapter = SqlComm.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If SqlAdapter.Read Then
            glb_ProsesMaxRecord = IfDBNull(SqlAdapter("ToplamKayit"), 0)
        End If
        SqlAdapter.Close()


        SqlComm.CommandText = "SELECT sktr_RECno, sktr_RECid_DBCno,sktr_RECid_RECno,sktr_SpecRECno,sktr_iptal,sktr_fileid,sktr_hidden,sktr_kilitli, " & _
                 "sktr_degisti,sktr_checksum,sktr_create_user,sktr_create_date,sktr_lastup_user,sktr_lastup_date,sktr_special1, " & _
                 "sktr_special2,sktr_special3,sktr_kod,sktr_ismi,sktr_muhkodu FROM STOK_SEKTORLERI  WHERE 1=1 " & sFilter & sDateFilter
        ' Rows are ordered oldest change first. If the loop is cancelled partway, the local
        ' maximum sktr_lastup_date reflects the last row copied, so a later modified-only run
        ' picks up from there.
        SqlComm.CommandText &= "  ORDER BY sktr_lastup_date,sktr_RECno "
        SqlAdapter = SqlComm.ExecuteReader

        Try
        Do While SqlAdapter.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            sktr_RECno = IfDBNull(SqlAdapter("sktr_RECno"), 0)
            sktr_RECid_DBCno = IfDBNull(SqlAdapter("sktr_RECid_DBCno"), 0)
            sktr_RECid_RECno = IfDBNull(SqlAdapter("sktr_RECid_RECno"), 0)
            sktr_SpecRECno = IfDBNull(SqlAdapter("sktr_SpecRECno"), 0)
            sktr_iptal = IfDBNull(SqlAdapter("sktr_iptal"), 0)
            sktr_fileid = IfDBNull(SqlAdapter("sktr_fileid"), 0)
            sktr_hidden = IfDBNull(SqlAdapter("sktr_hidden"), 0)
            sktr_kilitli = IfDBNull(SqlAdapter("sktr_kilitli"), 0)
            sktr_degisti = IfDBNull(SqlAdapter("sktr_degisti"), 0)
            sktr_checksum = IfDBNull(SqlAdapter("sktr_checksum"), 0)
            sktr_create_user = IfDBNull(SqlAdapter("sktr_create_user"), 0)
            sktr_create_date = IfDBNull(SqlAdapter("sktr_create_date"), DateSerial(1900, 1, 1))
            sktr_lastup_user = IfDBNull(SqlAdapter("sktr_lastup_user"), 0)
            sktr_lastup_date = IfDBNull(SqlAdapter("sktr_lastup_date"), DateSerial(1900, 1, 1))
            sktr_special1 = IfDBNull(SqlAdapter("sktr_special1"), "")
            sktr_special2 = IfDBNull(SqlAdapter("sktr_special2"), "")
            sktr_special3 = IfDBNull(SqlAdapter("sktr_special3"), "")
            sktr_kod = IfDBNull(SqlAdapter("sktr_kod"), "")
            sktr_ismi = IfDBNull(SqlAdapter("sktr_ismi"), "")
            sktr_muhkodu = IfDBNull(SqlAdapter("sktr_muhkodu"), "")

            ' With no filter at all, the local table was just emptied, so each row is inserted
            ' directly without a lookup. Any filter, including a non-empty sFilter on a full
            ' download, makes each row check for a local match first.
            If sFilter & sDateFilter = "" Then
                Insert_Local()
            Else
                InsertLocal = True
                ' Download filter baslayinca update 
                SqlCommRead = New SqlCeCommand
                SqlCommRead.Connection = dbConnCE
                ' An existing local row with this number goes to Update_Local; otherwise the row
                ' is inserted with its server number, so Insert_Local does not renumber it.
                SqlCommRead.CommandText = "SELECT sktr_RECno FROM STOK_SEKTORLERI WHERE sktr_RECno=" & sktr_RECno
                SqlAdapter1 = SqlCommRead.ExecuteReader
                If SqlAdapter1.Read Then
                    InsertLocal = False
                End If
                SqlAdapter1.Close()
                SqlAdapter1.Dispose()
                SqlCommRead.Dispose()
                If InsertLocal = True Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If
            ' Lets the user interface process events during the loop, which is how
            ' glb_ProsesCanceled can become True while rows are still being read.
            System.Windows.Forms.Application.DoEvents()

            ' Cancelling stops the loop early, but the method still returns True. Rows already
            ' written stay in the local table.
            If glb_ProsesCanceled = True Then
                Exit Do
            End If

        Loop

        Download_All_FromServer = True
        Finally
            SqlAdapter.Close()
            If OpenDB = False Then
                StopDBConn()
            End If
        End Try

#End If
    End Function

    ''' <summary>
    ''' Does nothing when the local connection is closed. The INFORMATION_SCHEMA check means DROP
    ''' TABLE runs only when the table exists.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim TableExist As Boolean
        Dim SqlComm As New SqlCeCommand
        TableExist = False
        SqlComm.Connection = dbConnCE
        SqlComm.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_SEKTORLERI'"
        Dim SqlAdapter As SqlCeDataReader
        SqlAdapter = SqlComm.ExecuteReader
        If SqlAdapter.Read Then
            TableExist = True
        End If
        SqlAdapter.Close()
        SqlAdapter.Dispose()
        SqlComm.Dispose()

        If TableExist = True Then
            SqlComm = New SqlCeCommand
            SqlComm.Connection = dbConnCE
            SqlComm.CommandText = "DROP TABLE STOK_SEKTORLERI"
            SqlComm.ExecuteNonQuery()
            SqlComm.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Creates the local table on first use when the local connection is already open. If the
    ''' connection is not open, the check is skipped and the instance is still built with its
    ''' default field values.
    ''' </summary>
    Public Sub New()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim TableExist As Boolean
        Dim SqlComm As New SqlCeCommand
        TableExist = False
        SqlComm.Connection = dbConnCE
        SqlComm.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_SEKTORLERI'"
        Dim SqlAdapter As SqlCeDataReader
        SqlAdapter = SqlComm.ExecuteReader
        If SqlAdapter.Read Then
            TableExist = True
        End If
        SqlAdapter.Close()
        SqlAdapter.Dispose()
        SqlComm.Dispose()

        If TableExist = False Then
            CreateTable_Local()
        End If
    End Sub

End Class
