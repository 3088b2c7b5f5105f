Imports Microsoft.WindowsCE.Forms
Imports CyneTec.modMain
Imports CyneTec.modUtility
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' Keeps one row of the PERSONEL_BOLGELERI table in public fields and copies it between the local
''' SQL CE database (dbConnCE) and the remote SQL Server database (dbConn). The constructor resets
''' the fields and creates the local table if it is missing. The local methods insert, update,
''' delete and read the row whose pbl_RECno matches the field. Select_Online and UploadToServer read
''' and write the server copy of that row. Download_All_FromServer streams server rows through the
''' same fields into the local table, either as a full refresh or as an incremental pass driven by
''' sFilter and the newest local pbl_lastup_date.
''' </summary>
Public Class clsPERSONEL_BOLGELERI

    ''' <summary>
    ''' Key of the row: every local select, update and delete, and the server select and update,
    ''' match on it. A value of 0 marks a new record, so Insert_Local allocates a number and
    ''' UploadToServer inserts instead of updating.
    ''' </summary>
    Public pbl_RECno As Long
    Public pbl_RECid_DBCno As Integer
    Public pbl_RECid_RECno As Long
    Public pbl_SpecRECno As Long
    Public pbl_iptal As Long
    Public pbl_fileid As Integer
    Public pbl_hidden As Long
    Public pbl_kilitli As Long
    Public pbl_degisti As Long
    Public pbl_checksum As Long
    Public pbl_create_user As Integer
    Public pbl_create_date As Date
    Public pbl_lastup_user As Integer
    Public pbl_lastup_date As Date
    Public pbl_special1 As String
    Public pbl_special2 As String
    Public pbl_special3 As String
    Public pbl_bolge_kodu As String
    Public pbl_bolge_adi As String
    ''' <summary>
    ''' Only the local table has this column; the server queries neither read nor write it.
    ''' Download_All_FromServer does not reset it per row, so whatever value it holds is written
    ''' with every row it stores locally.
    ''' </summary>
    Public bTransfer As Long 'Insert of update để biết việc cần upload lên sever

    ''' <summary>
    ''' Appended as raw SQL after "WHERE 1=1 " in Download_All_FromServer, so a non-empty value must
    ''' begin with a connector such as " AND ". Empty means the whole server table, and it also
    ''' makes the download insert rows without checking whether they already exist locally.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Builds the CREATE TABLE text piece by piece in the same column order as the fields. MID is
    ''' an identity column that exists only locally and is never read by this class. The constructor
    ''' calls this only after INFORMATION_SCHEMA shows the table is absent.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmDB As New SqlCeCommand

        With cmDB
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE PERSONEL_BOLGELERI" + "("
            .CommandText = .CommandText + "MID INT IDENTITY(1,1) PRIMARY KEY" + " ,"
            .CommandText = .CommandText + "pbl_RECno INT DEFAULT 0 " + " ," 'Pointer
            .CommandText = .CommandText + "pbl_RECid_DBCno INT DEFAULT 0" + " ," 'Geldigi database
            .CommandText = .CommandText + "pbl_RECid_RECno INT DEFAULT 0" + " ," 'Geldigi pointer
            .CommandText = .CommandText + "pbl_SpecRECno INT DEFAULT 0" + " ," 'Special pointer
            .CommandText = .CommandText + "pbl_iptal INT DEFAULT 0" + " ," 'If <> 0 ise kayıt iptaldir    
            .CommandText = .CommandText + "pbl_fileid INT DEFAULT 0" + " ," 'Kayıtın ilgili oldugu file no
            .CommandText = .CommandText + "pbl_hidden INT DEFAULT 0" + " ," 'If<>0 ise kayıt gizli'dir=1    
            .CommandText = .CommandText + "pbl_kilitli INT DEFAULT 0 " + " ," 'If <> 0 ise kayıt kilitli' dir, 2 baska birisi degiştiriyor
            .CommandText = .CommandText + "pbl_degisti INT DEFAULT 0" + " ," 'IF  <> 0 ise kayıt kismen taranmıştır
            .CommandText = .CommandText + "pbl_checksum INT DEFAULT 0" + " ,"
            .CommandText = .CommandText + "pbl_create_user INT DEFAULT 0" + " ,"
            .CommandText = .CommandText + "pbl_create_date DATETIME DEFAULT 0" + " ,"
            .CommandText = .CommandText + "pbl_lastup_user INT DEFAULT 0" + " ,"
            .CommandText = .CommandText + "pbl_lastup_date DATETIME DEFAULT 0" + " ,"
            .CommandText = .CommandText + "pbl_special1 nVARCHAR(4)  DEFAULT ''" + " ,"
            .CommandText = .CommandText + "pbl_special2 nVARCHAR(4)  DEFAULT ''" + ","
            .CommandText = .CommandText + "pbl_special3 nVARCHAR(4)  DEFAULT ''" + ","
            ' Column sizes bound the text fields: pbl_special1 to 3 hold 4 characters,
            ' pbl_bolge_kodu 25 and pbl_bolge_adi 30, counted after the Trim done on insert and
            ' update.
            .CommandText = .CommandText + "pbl_bolge_kodu nVARCHAR(25)  DEFAULT ''" + ","
            .CommandText = .CommandText + "pbl_bolge_adi nVARCHAR(30)  DEFAULT ''" + ","
            .CommandText = .CommandText + "bTransfer INT DEFAULT 0" + ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' When pbl_RECno is 0 the next number is MAX(pbl_RECno)+1 over the local table: with a largest
    ''' number of 41 the new row gets 42, and on an empty table MAX is NULL, the field stays 0 and
    ''' the row gets 1. A non-zero pbl_RECno, as set by Download_All_FromServer or UploadToServer,
    ''' is stored unchanged.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmDB As New SqlCeCommand
        Dim cmIns As New SqlCeCommand
        Dim drDB As SqlCeDataReader


        If pbl_RECno = 0 Then
            cmIns.Connection = dbConnCE
            ' WHERE 1=1 adds no condition; the whole table is scanned for the maximum.
            cmIns.CommandText = "SELECT MAX(pbl_RECno) as MAXID FROM PERSONEL_BOLGELERI WHERE 1=1 "

            drDB = cmIns.ExecuteReader()
            If drDB.Read Then
                If Not IsDBNull(drDB("MAXID")) Then
                    pbl_RECno = drDB("MAXID")
                End If
            End If
            drDB.Close()
            drDB.Dispose()

            cmIns.Dispose()

            pbl_RECno = pbl_RECno + 1
        End If


        With cmDB
            .Connection = dbConnCE
            ' Numbers go into the SQL text as they are. Text is trimmed and each single quote
            ' becomes a space, so " O'Neil " is stored as "O Neil". Dates are formatted by
            ' SQLDateTime.
            .CommandText = "INSERT INTO PERSONEL_BOLGELERI (pbl_RECno, pbl_RECid_DBCno,pbl_RECid_RECno,pbl_SpecRECno,pbl_iptal,pbl_fileid,pbl_hidden,pbl_kilitli, pbl_degisti,pbl_checksum,pbl_create_user,pbl_create_date,pbl_lastup_user,pbl_lastup_date,pbl_special1, pbl_special2,pbl_special3,pbl_bolge_kodu,pbl_bolge_adi,bTransfer) VALUES (" & pbl_RECno & ", " & pbl_RECid_DBCno & "," & pbl_RECid_RECno & "," & pbl_SpecRECno & "," & pbl_iptal & "," & pbl_fileid & "," & pbl_hidden & "," & pbl_kilitli & ", " & pbl_degisti & "," & pbl_checksum & "," & pbl_create_user & "," & SQLDateTime(pbl_create_date) & "," & pbl_lastup_user & "," & SQLDateTime(pbl_lastup_date) & ",'" & Replace(Trim(pbl_special1), "'", " ") & "', '" & Replace(Trim(pbl_special2), "'", " ") & "','" & Replace(Trim(pbl_special3), "'", " ") & "','" & Replace(Trim(pbl_bolge_kodu), "'", " ") & "','" & Replace(Trim(pbl_bolge_adi), "'", " ") & "'," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the local rows whose pbl_RECno equals the field, including
    ''' bTransfer. If no row matches, nothing changes and no error is raised, so callers that need
    ''' an upsert check for the row first, as Download_All_FromServer does.
    ''' </summary>
    Public Function Update_Local()
        Dim cmDB As New SqlCeCommand

        With cmDB
            .Connection = dbConnCE
            .CommandText = "UPDATE PERSONEL_BOLGELERI SET pbl_RECno = " & pbl_RECno & ",pbl_RECid_DBCno = " & pbl_RECid_DBCno & ",pbl_RECid_RECno = " & pbl_RECid_RECno & ",pbl_SpecRECno = " & pbl_SpecRECno & ",pbl_iptal = " & pbl_iptal & ",pbl_fileid = " & pbl_fileid & ",pbl_hidden = " & pbl_hidden & ",pbl_kilitli = " & pbl_kilitli & ",pbl_degisti = " & pbl_degisti & ",pbl_checksum = " & pbl_checksum & ",pbl_create_user = " & pbl_create_user & ",pbl_create_date = " & SQLDateTime(pbl_create_date) & ",pbl_lastup_user = " & pbl_lastup_user & ",pbl_lastup_date = " & SQLDateTime(pbl_lastup_date) & ",pbl_special1 = '" & Replace(Trim(pbl_special1), "'", " ") & "',pbl_special2 = '" & Replace(Trim(pbl_special2), "'", " ") & "',pbl_special3 = '" & Replace(Trim(pbl_special3), "'", " ") & "',pbl_bolge_kodu = '" & Replace(Trim(pbl_bolge_kodu), "'", " ") & "',pbl_bolge_adi = '" & Replace(Trim(pbl_bolge_adi), "'", " ") & "' ,bTransfer = " & bTransfer & " WHERE pbl_RECno = " & pbl_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with the current pbl_RECno; with 0 it removes only rows stored under
    ''' 0.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmDB As New SqlCeCommand

        With cmDB
            .Connection = dbConnCE
            .CommandText = "DELETE FROM PERSONEL_BOLGELERI WHERE pbl_RECno = " & pbl_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is not open. Otherwise it returns True whether
    ''' or not a row matched, and when none matched the fields keep their previous values.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmDB As New SqlCeCommand
        Dim drDB As SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Return False
        End If

        With cmDB
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM PERSONEL_BOLGELERI WHERE pbl_RECno = " & pbl_RECno

            drDB = .ExecuteReader()
            If drDB.Read Then
                pbl_RECno = IfDBNull(drDB("pbl_RECno"), 0)
                pbl_RECid_DBCno = IfDBNull(drDB("pbl_RECid_DBCno"), 0)
                pbl_RECid_RECno = IfDBNull(drDB("pbl_RECid_RECno"), 0)
                pbl_SpecRECno = IfDBNull(drDB("pbl_SpecRECno"), 0)
                pbl_iptal = IfDBNull(drDB("pbl_iptal"), 0)
                pbl_fileid = IfDBNull(drDB("pbl_fileid"), 0)
                pbl_hidden = IfDBNull(drDB("pbl_hidden"), 0)
                pbl_kilitli = IfDBNull(drDB("pbl_kilitli"), 0)
                pbl_degisti = IfDBNull(drDB("pbl_degisti"), 0)
                pbl_checksum = IfDBNull(drDB("pbl_checksum"), 0)
                pbl_create_user = IfDBNull(drDB("pbl_create_user"), 0)
                pbl_create_date = IfDBNull(drDB("pbl_create_date"), DateSerial(1900, 1, 1))
                pbl_lastup_user = IfDBNull(drDB("pbl_lastup_user"), 0)
                pbl_lastup_date = IfDBNull(drDB("pbl_lastup_date"), DateSerial(1900, 1, 1))
                pbl_special1 = IfDBNull(drDB("pbl_special1"), "")
                pbl_special2 = IfDBNull(drDB("pbl_special2"), "")
                pbl_special3 = IfDBNull(drDB("pbl_special3"), "")
                pbl_bolge_kodu = IfDBNull(drDB("pbl_bolge_kodu"), "")
                pbl_bolge_adi = IfDBNull(drDB("pbl_bolge_adi"), "")
                ' Read without IfDBNull, unlike the other columns; Insert_Local always writes a
                ' value here.
                bTransfer = drDB("bTransfer")

            End If

            drDB.Close()
            drDB.Dispose()
            .Dispose()

            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Fills the fields from the server row with the current pbl_RECno. bTransfer is not in the
    ''' server column list and is left as it was. As in Select_Local, True means the query ran, not
    ''' that a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmDB As New SqlCommand
        Dim drDB As SqlDataReader
        Select_Online = False

        ' True means the caller already had the server connection open, so it is left open at the
        ' end; False means this call opened it and must close it.
        Dim bOnlineToggle As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bOnlineToggle = False
            ' On a failed connection the function shows a message and returns False without
            ' querying.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOnlineToggle = True
        End If

        With cmDB
            .Connection = dbConn
            .CommandText = "SELECT pbl_RECno, pbl_RECid_DBCno,pbl_RECid_RECno,pbl_SpecRECno,pbl_iptal,pbl_fileid,pbl_hidden,pbl_kilitli, pbl_degisti,pbl_checksum,pbl_create_user,pbl_create_date,pbl_lastup_user,pbl_lastup_date,pbl_special1, pbl_special2,pbl_special3,pbl_bolge_kodu,pbl_bolge_adi FROM PERSONEL_BOLGELERI WHERE pbl_RECno = " & pbl_RECno
            drDB = .ExecuteReader()
            If drDB.Read Then
                pbl_RECno = IfDBNull(drDB("pbl_RECno"), 0)
                pbl_RECid_DBCno = IfDBNull(drDB("pbl_RECid_DBCno"), 0)
                pbl_RECid_RECno = IfDBNull(drDB("pbl_RECid_RECno"), 0)
                pbl_SpecRECno = IfDBNull(drDB("pbl_SpecRECno"), 0)
                pbl_iptal = IfDBNull(drDB("pbl_iptal"), 0)
                pbl_fileid = IfDBNull(drDB("pbl_fileid"), 0)
                pbl_hidden = IfDBNull(drDB("pbl_hidden"), 0)
                pbl_kilitli = IfDBNull(drDB("pbl_kilitli"), 0)
                pbl_degisti = IfDBNull(drDB("pbl_degisti"), 0)
                pbl_checksum = IfDBNull(drDB("pbl_checksum"), 0)
                pbl_create_user = IfDBNull(drDB("pbl_create_user"), 0)
                pbl_create_date = IfDBNull(drDB("pbl_create_date"), DateSerial(1900, 1, 1))
                pbl_lastup_user = IfDBNull(drDB("pbl_lastup_user"), 0)
                pbl_lastup_date = IfDBNull(drDB("pbl_lastup_date"), DateSerial(1900, 1, 1))
                pbl_special1 = IfDBNull(drDB("pbl_special1"), "")
                pbl_special2 = IfDBNull(drDB("pbl_special2"), "")
                pbl_special3 = IfDBNull(drDB("pbl_special3"), "")
                pbl_bolge_kodu = IfDBNull(drDB("pbl_bolge_kodu"), "")
                pbl_bolge_adi = IfDBNull(drDB("pbl_bolge_adi"), "")

            End If
            drDB.Close()
        End With
        Select_Online = True

        If Not bOnlineToggle Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Sends the current fields to the server: an INSERT when pbl_RECno is 0, otherwise an UPDATE
    ''' of the row with that number. The user columns are set from glb_User_no and the date columns
    ''' from the server's GETDATE(), not from the fields. On insert, pbl_RECno is replaced by the
    ''' number the server assigned, so the caller can then store the row locally under that number.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to ErrorHandler, which returns False, closes an open reader,
        ' closes the server connection if this call opened it, and shows the error number and
        ' description.
        On Error GoTo ErrorHandler

        Dim bOnlineToggle As Boolean
        Dim cmDB As New SqlCommand, drDB As SqlDataReader
        UploadToServer = False

        ' The local connection must be open before anything is sent, even though only the server
        ' connection is used below.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bOnlineToggle = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOnlineToggle = True
        End If

        cmDB.Connection = dbConn

        Dim bInsert As Boolean
        bInsert = True

        ' The choice between insert and update rests only on pbl_RECno; a non-zero number that
        ' does not exist on the server leads to an UPDATE that changes nothing.
        If pbl_RECno = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If

        If bInsert Then
            With cmDB
                ' pbl_RECno is omitted, so the server supplies it. Creation and last-update user
                ' and date are both set to the current user and time.
                .CommandText = "INSERT INTO PERSONEL_BOLGELERI (pbl_RECid_DBCno,pbl_RECid_RECno,pbl_SpecRECno,pbl_iptal,pbl_fileid,pbl_hidden,pbl_kilitli, pbl_degisti,pbl_checksum,pbl_create_user,pbl_create_date,pbl_lastup_user,pbl_lastup_date,pbl_special1, pbl_special2,pbl_special3,pbl_bolge_kodu,pbl_bolge_adi) VALUES (" & pbl_RECid_DBCno & "," & pbl_RECid_RECno & "," & pbl_SpecRECno & "," & pbl_iptal & "," & pbl_fileid & "," & pbl_hidden & "," & pbl_kilitli & "," & pbl_degisti & "," & pbl_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(pbl_special1), "'", " ") & "','" & Replace(Trim(pbl_special2), "'", " ") & "','" & Replace(Trim(pbl_special3), "'", " ") & "','" & Replace(Trim(pbl_bolge_kodu), "'", " ") & "','" & Replace(Trim(pbl_bolge_adi), "'", " ") & "' )"
                .ExecuteNonQuery()

                ' @@IDENTITY is the last identity value generated on this connection, so this
                ' finds the row just inserted and copies its number into pbl_RECid_RECno.
                .CommandText = "UPDATE PERSONEL_BOLGELERI SET pbl_RECid_RECno=pbl_RECno WHERE pbl_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                'Geçici olarak kaydettiğimiz referans idsine göre geri lokale kaydetmek için pointer'ı buluyoruz.
                .CommandText = "select @@IDENTITY as RECid"

                drDB = .ExecuteReader()
                If drDB.Read Then
                    ' From here the field holds the server number, so a following Insert_Local
                    ' keeps it instead of allocating MAX+1.
                    pbl_RECno = drDB("RECid")
                End If

                drDB.Close()
            End With
        Else
            With cmDB
                ' Creation user and date are not touched; only the last-update pair is set, to the
                ' current user and GETDATE().
                .CommandText = "UPDATE PERSONEL_BOLGELERI SET pbl_RECid_DBCno = " & pbl_RECid_DBCno & ",pbl_RECid_RECno = " & pbl_RECid_RECno & ",pbl_SpecRECno = " & pbl_SpecRECno & ",pbl_iptal = " & pbl_iptal & ",pbl_fileid = " & pbl_fileid & ",pbl_hidden = " & pbl_hidden & ",pbl_kilitli = " & pbl_kilitli & ",pbl_degisti = " & pbl_degisti & ",pbl_checksum = " & pbl_checksum & ",pbl_lastup_user = " & glb_User_no & ",pbl_lastup_date = GETDATE(),pbl_special1 = '" & Replace(Trim(pbl_special1), "'", " ") & "',pbl_special2 = '" & Replace(Trim(pbl_special2), "'", " ") & "',pbl_special3 = '" & Replace(Trim(pbl_special3), "'", " ") & "',pbl_bolge_kodu = '" & Replace(Trim(pbl_bolge_kodu), "'", " ") & "',pbl_bolge_adi = '" & Replace(Trim(pbl_bolge_adi), "'", " ") & "' WHERE pbl_RECno = " & pbl_RECno
                .ExecuteNonQuery()
            End With
        End If

        If Not bOnlineToggle Then
            StopDBConn()
        End If

        ' Returning here keeps the normal path from running into ErrorHandler.
        Return True

ErrorHandler:
        UploadToServer = False
        If Not drDB Is Nothing AndAlso Not drDB.IsClosed Then drDB.Close()
        ' The connection is closed only if this call opened it, matching the normal path.
        If Not bOnlineToggle AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' With bOnlyModified False, every local row is deleted and all server rows matching sFilter
    ''' are copied. With True, only server rows changed at or after the newest local pbl_lastup_date
    ''' are fetched and each is inserted or updated locally. glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord report progress, and glb_ProsesCanceled stops the loop early.
    ''' </summary>
    Public Function Download_All_FromServer(Optional bOnlyModified As Boolean = False) As Boolean
        Dim cmOnline As New SqlClient.SqlCommand
        Dim cmIns As New SqlServerCe.SqlCeCommand, cmLocal2 As New SqlServerCe.SqlCeCommand
        Dim drOnline As SqlClient.SqlDataReader, drLocal As SqlServerCe.SqlCeDataReader

        Download_All_FromServer = False
        ' sFilter is extended below for the incremental pass; the saved value is put back after
        ' the loop so the date condition does not pile up over repeated calls.
        Dim sBaseFilter As String = sFilter

        Dim bOnlineToggle As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bOnlineToggle = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOnlineToggle = True
        End If

        If Not bOnlyModified Then
            cmIns.Connection = dbConnCE
            ' This delete ignores sFilter and empties the whole local table, even when only
            ' filtered rows are fetched afterwards.
            cmIns.CommandText = "DELETE FROM PERSONEL_BOLGELERI"
            cmIns.ExecuteNonQuery()
            cmIns.Dispose()
        Else
            'Son kayıt düzeltme tarihi tespit et
            cmLocal2.Connection = dbConnCE
            ' If the newest local row has pbl_lastup_date T, the condition pbl_lastup_date>=T is
            ' added. The >= fetches the rows stamped exactly T again, and the existence check
            ' below updates them instead of adding duplicates. On an empty local table MAX is
            ' NULL, no date condition is added and every row under the filter is fetched.
            cmLocal2.CommandText = "SELECT MAX(pbl_lastup_date) as MAX_EditDate FROM PERSONEL_BOLGELERI WHERE 1=1 " & sFilter
            drLocal = cmLocal2.ExecuteReader()
            If drLocal.Read() Then
                If Not IsDBNull(drLocal("MAX_EditDate")) Then
                    sFilter = sFilter & " AND pbl_lastup_date>=" & SQLDateTime(drLocal("MAX_EditDate")) & " "
                End If
            End If
            drLocal.Close()
            drLocal.Dispose()
            cmLocal2.Dispose()
        End If

        cmOnline.Connection = dbConn
        ' The count uses the same filter as the row query, so glb_ProsesMaxRecord matches the
        ' number of rows the loop can read.
        cmOnline.CommandText = "SELECT COUNT(*) ToplamKayit FROM PERSONEL_BOLGELERI WHERE 1=1 " & sFilter
        drOnline = cmOnline.ExecuteReader()
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If drOnline.Read Then
            glb_ProsesMaxRecord = IfDBNull(drOnline("ToplamKayit"), 0)
        End If
        drOnline.Close()

        cmOnline.CommandText = "SELECT pbl_RECno, pbl_RECid_DBCno,pbl_RECid_RECno,pbl_SpecRECno,pbl_iptal,pbl_fileid,pbl_hidden,pbl_kilitli, pbl_degisti,pbl_checksum,pbl_create_user,pbl_create_date,pbl_lastup_user,pbl_lastup_date,pbl_special1, pbl_special2,pbl_special3,pbl_bolge_kodu,pbl_bolge_adi FROM PERSONEL_BOLGELERI  WHERE 1=1 " & sFilter
        ' Rows come oldest change first, with pbl_RECno breaking ties.
        cmOnline.CommandText = cmOnline.CommandText + "  ORDER BY pbl_lastup_date,pbl_RECno "

        drOnline = cmOnline.ExecuteReader()
        While drOnline.Read

            glb_ProsesActiveRecord += 1

            ' Each server row overwrites the fields, so after the loop the object holds the last
            ' row read.
            pbl_RECno = IfDBNull(drOnline("pbl_RECno"), 0)
            pbl_RECid_DBCno = IfDBNull(drOnline("pbl_RECid_DBCno"), 0)
            pbl_RECid_RECno = IfDBNull(drOnline("pbl_RECid_RECno"), 0)
            pbl_SpecRECno = IfDBNull(drOnline("pbl_SpecRECno"), 0)
            pbl_iptal = IfDBNull(drOnline("pbl_iptal"), 0)
            pbl_fileid = IfDBNull(drOnline("pbl_fileid"), 0)
            pbl_hidden = IfDBNull(drOnline("pbl_hidden"), 0)
            pbl_kilitli = IfDBNull(drOnline("pbl_kilitli"), 0)
            pbl_degisti = IfDBNull(drOnline("pbl_degisti"), 0)
            pbl_checksum = IfDBNull(drOnline("pbl_checksum"), 0)
            pbl_create_user = IfDBNull(drOnline("pbl_create_user"), 0)
            pbl_create_date = IfDBNull(drOnline("pbl_create_date"), DateSerial(1900, 1, 1))
            pbl_lastup_user = IfDBNull(drOnline("pbl_lastup_user"), 0)
            pbl_lastup_date = IfDBNull(drOnline("pbl_lastup_date"), DateSerial(1900, 1, 1))
            pbl_special1 = IfDBNull(drOnline("pbl_special1"), "")
            pbl_special2 = IfDBNull(drOnline("pbl_special2"), "")
            pbl_special3 = IfDBNull(drOnline("pbl_special3"), "")
            pbl_bolge_kodu = IfDBNull(drOnline("pbl_bolge_kodu"), "")
            pbl_bolge_adi = IfDBNull(drOnline("pbl_bolge_adi"), "")

            ' An empty filter here means either a full refresh of a table just emptied, or an
            ' incremental pass on an empty local table, so each row is inserted without a lookup.
            If sFilter = "" Then
                Insert_Local()
            Else
                Dim bInsert As Boolean

                bInsert = True

                cmLocal2 = New SqlServerCe.SqlCeCommand
                cmLocal2.Connection = dbConnCE
                ' Looks the number up locally: found means Update_Local, not found means
                ' Insert_Local. Because pbl_RECno is non-zero, Insert_Local keeps the server
                ' number.
                cmLocal2.CommandText = "SELECT pbl_RECno FROM PERSONEL_BOLGELERI WHERE pbl_RECno=" & pbl_RECno
                drLocal = cmLocal2.ExecuteReader()
                If drLocal.Read Then
                    bInsert = False
                End If
                drLocal.Close()
                drLocal.Dispose()

                cmLocal2.Dispose()

                If bInsert Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If

            ' DoEvents lets the interface redraw and lets a cancel action set glb_ProsesCanceled
            ' between rows.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled Then
                ' On cancel, the rows already written stay in the local table and the function
                ' still returns True.
                Exit While
            End If

        End While
        drOnline.Close()
        ' Puts back the caller's filter saved at the start.
        sFilter = sBaseFilter

        Download_All_FromServer = True

        If Not bOnlineToggle Then
            StopDBConn()
        End If

    End Function

    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA lists it, so calling it on a missing
    ''' table does nothing. It exits silently when the local connection is closed.
    ''' </summary>
    Public Sub DropTable()
        Dim cmDB As SqlCeCommand
        Dim bIsTable As Boolean
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        cmDB = New SqlCeCommand
        bIsTable = False
        cmDB.Connection = dbConnCE
        cmDB.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PERSONEL_BOLGELERI'"
        Dim drDB As SqlCeDataReader = cmDB.ExecuteReader
        If drDB.Read Then
            bIsTable = True
        End If
        drDB.Close()
        drDB.Dispose()
        cmDB.Dispose()

        If bIsTable Then
            cmDB = New SqlCeCommand
            cmDB.Connection = dbConnCE
            cmDB.CommandText = "DROP TABLE PERSONEL_BOLGELERI"
            cmDB.ExecuteNonQuery()
            cmDB.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' Puts every field at its empty value: 0 for numbers, 1900-01-01 for dates and "" for text.
    ''' bTransfer is not set here and keeps the Long default of 0.
    ''' </summary>
    Public Sub New()
        pbl_RECno = 0
        pbl_RECid_DBCno = 0
        pbl_RECid_RECno = 0
        pbl_SpecRECno = 0
        pbl_iptal = 0
        pbl_fileid = 0
        pbl_hidden = 0
        pbl_kilitli = 0
        pbl_degisti = 0
        pbl_checksum = 0
        pbl_create_user = 0
        pbl_create_date = DateSerial(1900, 1, 1)
        pbl_lastup_user = 0
        pbl_lastup_date = DateSerial(1900, 1, 1)
        pbl_special1 = ""
        pbl_special2 = ""
        pbl_special3 = ""
        pbl_bolge_kodu = ""
        pbl_bolge_adi = ""

        sFilter = ""

        ' With the local connection closed the table check is skipped, so the local methods then
        ' depend on the table already existing.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmDB As New SqlCeCommand

        Dim bIsTable As Boolean
        bIsTable = False
        cmDB.Connection = dbConnCE
        ' Each new instance runs this schema query; the table is created only on the first run
        ' against a database that lacks it.
        cmDB.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PERSONEL_BOLGELERI'"
        Dim drDB As SqlCeDataReader = cmDB.ExecuteReader
        If drDB.Read Then
            bIsTable = True
        End If
        drDB.Close()
        drDB.Dispose()
        cmDB.Dispose()

        If Not bIsTable Then
            CreateTable_Local()
        End If
    End Sub

End Class
