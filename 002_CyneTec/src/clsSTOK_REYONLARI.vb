Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports CyneTec.modDefinitions
Imports Microsoft.WindowsCE.Forms
Imports CyneTec.modUtility

''' <summary>
''' Holds one STOK_REYONLARI row in public fields and moves it between the local SQL Server CE table
''' (through dbConnCE) and the server table (through dbConn). Every method reads or writes the
''' fields of this same instance, so loading a row replaces whatever the fields held before.
''' </summary>
Public Class clsSTOK_REYONLARI
    ''' <summary>
    ''' ryn_RECno is the key that every local and server statement here filters on. A value of 0
    ''' means the row has no number yet, and Insert_Local and UploadToServer treat it as a new row.
    ''' </summary>
    Public ryn_RECno As Long = 0
    Public ryn_RECid_DBCno As Integer = 0
    Public ryn_RECid_RECno As Long = 0
    Public ryn_SpecRECno As Long = 0
    Public ryn_iptal As Long = 0
    Public ryn_fileid As Integer = 0
    Public ryn_hidden As Long = 0
    Public ryn_kilitli As Long = 0
    Public ryn_degisti As Long = 0
    Public ryn_checksum As Long = 0
    Public ryn_create_user As Integer = 0
    ''' <summary>
    ''' 1900-01-01 is also the value the select and download methods fall back to when a date column
    ''' is NULL, so it works as the "no date" marker on both sides.
    ''' </summary>
    Public ryn_create_date As Date = DateSerial(1900, 1, 1)
    Public ryn_lastup_user As Integer = 0
    Public ryn_lastup_date As Date = DateSerial(1900, 1, 1)
    Public ryn_special1 As String = ""
    Public ryn_special2 As String = ""
    Public ryn_special3 As String = ""
    Public ryn_kod As String = ""
    Public ryn_ismi As String = ""
    ''' <summary>
    ''' bTransfer exists only in the local table. No server query reads or writes it, so rows copied
    ''' down from the server take whatever value this instance holds at the time.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' sFilter is pasted directly after "WHERE 1=1 " in Download_All_FromServer's local and server
    ''' queries. It must therefore be empty or start with a connective such as " AND ...", and its
    ''' column names must exist in both tables.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Builds the local table with the same columns as the fields. It is called from New only when
    ''' INFORMATION_SCHEMA shows the table is missing, because running CREATE TABLE on an existing
    ''' table would raise an error.
    ''' </summary>
    Function CreateTable_Local()
        Dim cmdLocal As New SqlCeCommand
        '********************************************************************************************************************
        With cmdLocal
            .Connection = dbConnCE
            ' MID is a local-only identity key that no other method uses. ryn_RECno is a plain INT
            ' with no uniqueness, and Update_Local, Delete_Local and Select_Local find rows only
            ' by ryn_RECno, so duplicate numbers would all be hit together.
            .CommandText = "CREATE TABLE STOK_REYONLARI" & _
                "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",ryn_RECno INT DEFAULT 0  " & _
                ",ryn_RECid_DBCno INT DEFAULT 0 " & _
                ",ryn_RECid_RECno INT DEFAULT 0 " & _
                ",ryn_SpecRECno INT DEFAULT 0 " & _
                ",ryn_iptal INT DEFAULT 0 " & _
                ",ryn_fileid INT DEFAULT 0 " & _
                ",ryn_hidden INT DEFAULT 0 " & _
                ",ryn_kilitli INT DEFAULT 0  " & _
                ",ryn_degisti INT DEFAULT 0 " & _
                ",ryn_checksum INT DEFAULT 0 " & _
                ",ryn_create_user INT DEFAULT 0 " & _
                ",ryn_create_date DATETIME DEFAULT 0 " & _
                ",ryn_lastup_user INT DEFAULT 0 " & _
                ",ryn_lastup_date DATETIME DEFAULT 0 " & _
                ",ryn_special1 nVARCHAR(4)  DEFAULT '' " & _
                ",ryn_special2 nVARCHAR(4)  DEFAULT ''" & _
                ",ryn_special3 nVARCHAR(4)  DEFAULT ''" & _
                ",ryn_kod nVARCHAR(25)  DEFAULT ''" & _
                ",ryn_ismi nVARCHAR(40)  DEFAULT ''" & _
                ",bTransfer INT DEFAULT 0" & _
                ")"

            .ExecuteNonQuery()
            .Dispose()
        End With
        '********************************************************************************************************************
    End Function
    ''' <summary>
    ''' Writes the current fields as a new local row. A nonzero ryn_RECno is kept as given, which is
    ''' how Download_All_FromServer stores server numbers. Zero gets the next local number first.
    ''' </summary>
    Function Insert_Local()
        Dim cmdLocal As New SqlCeCommand
        Dim cmdINS As New SqlCeCommand
        Dim dr As SqlCeDataReader

        ' Next-number example: if the highest local ryn_RECno is 41, the row gets 42. On an empty
        ' table MAX returns NULL, the field stays 0, and the row gets 1. The value is also written
        ' back into the field.
        If ryn_RECno = 0 Then
            cmdINS.Connection = dbConnCE
            cmdINS.CommandText = "SELECT MAX(ryn_RECno) as MAXID FROM STOK_REYONLARI WHERE 1=1 "
            dr = cmdINS.ExecuteReader()
            If dr.Read = True Then
                If IsDBNull(dr("MAXID")) = False Then
                    ryn_RECno = dr("MAXID")
                End If
            End If
            dr.Close()
            dr.Dispose()
            cmdINS.Dispose()
            ryn_RECno = ryn_RECno + 1
        End If

        '********************************************************************************************************************
        With cmdLocal
            .Connection = dbConnCE
            ' Each value is concatenated into the SQL text. Strings are trimmed and their single
            ' quotes become spaces so they cannot end the quoted literal early. Dates go through
            ' SQLDateTime, and the numeric fields are inserted as plain text.
            .CommandText = "INSERT INTO STOK_REYONLARI (ryn_RECno, ryn_RECid_DBCno" & _
                ",ryn_RECid_RECno" & _
                ",ryn_SpecRECno" & _
                ",ryn_iptal" & _
                ",ryn_fileid" & _
                ",ryn_hidden" & _
                ",ryn_kilitli" & _
                ", ryn_degisti" & _
                ",ryn_checksum" & _
                ",ryn_create_user" & _
                ",ryn_create_date" & _
                ",ryn_lastup_user" & _
                ",ryn_lastup_date" & _
                ",ryn_special1" & _
                ", ryn_special2" & _
                ",ryn_special3" & _
                ",ryn_kod" & _
                ",ryn_ismi" & _
                ",bTransfer" & _
                 ") VALUES (" & _
                 ryn_RECno & _
                  ", " & ryn_RECid_DBCno & _
                  "," & ryn_RECid_RECno & _
                  "," & ryn_SpecRECno & _
                  "," & ryn_iptal & _
                  "," & ryn_fileid & _
                  "," & ryn_hidden & _
                  "," & ryn_kilitli & _
                  ", " & ryn_degisti & _
                  "," & ryn_checksum & _
                  "," & ryn_create_user & _
                  "," & SQLDateTime(ryn_create_date) & _
                  "," & ryn_lastup_user & _
                  "," & SQLDateTime(ryn_lastup_date) & _
                  ",'" & Replace(Trim(ryn_special1), "'", " ") & "'" & _
                  ", '" & Replace(Trim(ryn_special2), "'", " ") & "'" & _
                  ",'" & Replace(Trim(ryn_special3), "'", " ") & "'" & _
                   ",'" & Replace(Trim(ryn_kod), "'", " ") & "'" & _
                   ",'" & Replace(Trim(ryn_ismi), "'", " ") & "'" & _
                   "," & bTransfer & _
                    ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
        '********************************************************************************************************************
    End Function
    ''' <summary>
    ''' Overwrites every column of the local row or rows whose ryn_RECno equals the field. If no row
    ''' matches, nothing is written and no error is raised, so callers must check for existence
    ''' first, as Download_All_FromServer does.
    ''' </summary>
    Function Update_Local()
        Dim cmdLocal As New SqlCeCommand
        '********************************************************************************************************************
        With cmdLocal
            .Connection = dbConnCE
            ' ryn_RECno appears in both SET and WHERE with the same value, so this method can
            ' never renumber a row. Changing the field before calling it simply targets a
            ' different row.
            .CommandText = "UPDATE STOK_REYONLARI SET ryn_RECno = " & _
            ryn_RECno & _
                  ",ryn_RECid_DBCno = " & ryn_RECid_DBCno & _
                  ",ryn_RECid_RECno = " & ryn_RECid_RECno & _
                  ",ryn_SpecRECno = " & ryn_SpecRECno & _
                  ",ryn_iptal = " & ryn_iptal & _
                  ",ryn_fileid = " & ryn_fileid & _
                  ",ryn_hidden = " & ryn_hidden & _
                  ",ryn_kilitli = " & ryn_kilitli & _
                  ",ryn_degisti = " & ryn_degisti & _
                  ",ryn_checksum = " & ryn_checksum & _
                  ",ryn_create_user = " & ryn_create_user & _
                  ",ryn_create_date = " & SQLDateTime(ryn_create_date) & _
                  ",ryn_lastup_user = " & ryn_lastup_user & _
                  ",ryn_lastup_date = " & SQLDateTime(ryn_lastup_date) & _
                  ",ryn_special1 = '" & Replace(Trim(ryn_special1), "'", " ") & "'" & _
                  ",ryn_special2 = '" & Replace(Trim(ryn_special2), "'", " ") & "'" & _
                  ",ryn_special3 = '" & Replace(Trim(ryn_special3), "'", " ") & "'" & _
                  ",ryn_kod = '" & Replace(Trim(ryn_kod), "'", " ") & "'" & _
                  ",ryn_ismi = '" & Replace(Trim(ryn_ismi), "'", " ") & "' " & _
                  ",bTransfer = " & bTransfer & _
                   " WHERE ryn_RECno = " & ryn_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        '********************************************************************************************************************
    End Function
    ''' <summary>
    ''' Removes every local row carrying the current ryn_RECno. The instance's fields keep their
    ''' values, so a later Insert_Local would recreate the same row.
    ''' </summary>
    Sub Delete_Local()
        Dim cmdLocal As New SqlCeCommand
        '********************************************************************************************************************
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_REYONLARI" & _
                  " WHERE ryn_RECno = " & ryn_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        '********************************************************************************************************************
    End Sub
    ''' <summary>
    ''' Loads the local row matching ryn_RECno into the fields and returns True. It returns False
    ''' when no row matches or the local connection is not open.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim cmdLocal As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Select_Local = False
        '********************************************************************************************************************
        If dbConnCE.State <> ConnectionState.Open Then GoTo CLOSE_Err

        '********************************************************************************************************************
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_REYONLARI WHERE ryn_RECno = " & ryn_RECno
            dr = .ExecuteReader()
            ' Only the first matching row is read. When no row matches, the fields keep their
            ' earlier values, so callers should check the return value before using them.
            If dr.Read = True Then
                ryn_RECno = IfDBNull(dr.Item("ryn_RECno"), 0)
                ryn_RECid_DBCno = IfDBNull(dr.Item("ryn_RECid_DBCno"), 0)
                ryn_RECid_RECno = IfDBNull(dr.Item("ryn_RECid_RECno"), 0)
                ryn_SpecRECno = IfDBNull(dr.Item("ryn_SpecRECno"), 0)
                ryn_iptal = IfDBNull(dr.Item("ryn_iptal"), 0)
                ryn_fileid = IfDBNull(dr.Item("ryn_fileid"), 0)
                ryn_hidden = IfDBNull(dr.Item("ryn_hidden"), 0)
                ryn_kilitli = IfDBNull(dr.Item("ryn_kilitli"), 0)
                ryn_degisti = IfDBNull(dr.Item("ryn_degisti"), 0)
                ryn_checksum = IfDBNull(dr.Item("ryn_checksum"), 0)
                ryn_create_user = IfDBNull(dr.Item("ryn_create_user"), 0)
                ryn_create_date = IfDBNull(dr.Item("ryn_create_date"), DateSerial(1900, 1, 1))
                ryn_lastup_user = IfDBNull(dr.Item("ryn_lastup_user"), 0)
                ryn_lastup_date = IfDBNull(dr.Item("ryn_lastup_date"), DateSerial(1900, 1, 1))
                ryn_special1 = IfDBNull(dr.Item("ryn_special1"), "")
                ryn_special2 = IfDBNull(dr.Item("ryn_special2"), "")
                ryn_special3 = IfDBNull(dr.Item("ryn_special3"), "")
                ryn_kod = IfDBNull(dr.Item("ryn_kod"), "")
                ryn_ismi = IfDBNull(dr.Item("ryn_ismi"), "")
                bTransfer = dr.Item("bTransfer")
                Select_Local = True
            End If
            dr.Close()
            dr.Dispose()
            cmdLocal.Dispose()
            '********************************************************************************************************************
        End With
CLOSE_Err:
        '********************************************************************************************************************
    End Function
    ''' <summary>
    ''' Loads the server row matching ryn_RECno into the fields and returns True. It returns False
    ''' when no row matches or no server connection can be made.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim cmdOnline As New SqlCommand
        Dim dr As SqlDataReader
        Select_Online = False
        '********************************************************************************************************************
        Dim bWasOpen As Boolean
        ' bWasOpen records whether the caller already had the server connection open, so the
        ' method closes only a connection it opened itself. StartDBConn returning 0 is treated as
        ' failure.
        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = 0 Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                GoTo CLOSE_Err
            End If
        Else
            bWasOpen = True
        End If
        '********************************************************************************************************************
        With cmdOnline
            .Connection = dbConn
            ' bTransfer is not selected because the server table is not queried for it, so that
            ' field keeps its previous value after a successful read.
            .CommandText = "SELECT ryn_RECno, ryn_RECid_DBCno" & _
                ",ryn_RECid_RECno" & _
                ",ryn_SpecRECno" & _
                ",ryn_iptal" & _
                ",ryn_fileid" & _
                ",ryn_hidden" & _
                ",ryn_kilitli" & _
                ", ryn_degisti" & _
                ",ryn_checksum" & _
                ",ryn_create_user" & _
                ",ryn_create_date" & _
                ",ryn_lastup_user" & _
                ",ryn_lastup_date" & _
                ",ryn_special1" & _
                ", ryn_special2" & _
                ",ryn_special3" & _
                ",ryn_kod" & _
                ",ryn_ismi" & _
                  " FROM STOK_REYONLARI WHERE ryn_RECno = " & ryn_RECno
            dr = .ExecuteReader()
            If dr.Read = True Then
                ryn_RECno = IfDBNull(dr.Item("ryn_RECno"), 0)
                ryn_RECid_DBCno = IfDBNull(dr.Item("ryn_RECid_DBCno"), 0)
                ryn_RECid_RECno = IfDBNull(dr.Item("ryn_RECid_RECno"), 0)
                ryn_SpecRECno = IfDBNull(dr.Item("ryn_SpecRECno"), 0)
                ryn_iptal = IfDBNull(dr.Item("ryn_iptal"), 0)
                ryn_fileid = IfDBNull(dr.Item("ryn_fileid"), 0)
                ryn_hidden = IfDBNull(dr.Item("ryn_hidden"), 0)
                ryn_kilitli = IfDBNull(dr.Item("ryn_kilitli"), 0)
                ryn_degisti = IfDBNull(dr.Item("ryn_degisti"), 0)
                ryn_checksum = IfDBNull(dr.Item("ryn_checksum"), 0)
                ryn_create_user = IfDBNull(dr.Item("ryn_create_user"), 0)
                ryn_create_date = IfDBNull(dr.Item("ryn_create_date"), DateSerial(1900, 1, 1))
                ryn_lastup_user = IfDBNull(dr.Item("ryn_lastup_user"), 0)
                ryn_lastup_date = IfDBNull(dr.Item("ryn_lastup_date"), DateSerial(1900, 1, 1))
                ryn_special1 = IfDBNull(dr.Item("ryn_special1"), "")
                ryn_special2 = IfDBNull(dr.Item("ryn_special2"), "")
                ryn_special3 = IfDBNull(dr.Item("ryn_special3"), "")
                ryn_kod = IfDBNull(dr.Item("ryn_kod"), "")
                ryn_ismi = IfDBNull(dr.Item("ryn_ismi"), "")
                Select_Online = True
            End If
            dr.Close()
            '********************************************************************************************************************
        End With
        ' The server connection is closed only when this call opened it. A caller that opened it
        ' beforehand, for example to run several operations, keeps it open.
        If bWasOpen = False Then
            StopDBConn()
        End If
CLOSE_Err:
        '********************************************************************************************************************
    End Function

    ''' <summary>
    ''' Sends the current fields to the server. A ryn_RECno of 0 means insert, and the
    ''' server-assigned number is written back into the field. Any other value updates the server
    ''' row with that number. Returns True only when every statement ran.
    ''' </summary>
    Function UploadToServer() As Boolean
        ' Any runtime error from here on jumps to the hata label, which reports it and cleans up.
        On Error GoTo hata
        UploadToServer = False
        '********************************************************************************************************************
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            GoTo CLOSE_Err
        End If
        '********************************************************************************************************************
        Dim bWasOpen As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = 0 Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                GoTo CLOSE_Err
            End If
        Else
            bWasOpen = True
        End If
        '********************************************************************************************************************
        Dim blnIsINSERT As Boolean
        Dim dr As SqlDataReader
        Dim cmd As New SqlCommand
        cmd.Connection = dbConn
        '********************************************************************************************************************
        blnIsINSERT = True
        ' Only the ryn_RECno field decides between insert and update. The server is not checked
        ' for an existing row, so a nonzero number with no server row results in an update that
        ' changes nothing.
        If Me.ryn_RECno = 0 Then
            blnIsINSERT = True
        Else

            blnIsINSERT = False
        End If

        '********************************************************************************************************************
        If blnIsINSERT = True Then
            With cmd
                ' ryn_RECno is left out because the server generates it, as the @@IDENTITY lookups
                ' below rely on. Creator and last editor both become glb_User_no, and both dates
                ' become the server's GETDATE(), whatever the fields hold.
                .CommandText = "INSERT INTO STOK_REYONLARI (ryn_RECid_DBCno" & _
                   ",ryn_RECid_RECno" & _
                   ",ryn_SpecRECno" & _
                   ",ryn_iptal" & _
                   ",ryn_fileid" & _
                   ",ryn_hidden" & _
                   ",ryn_kilitli" & _
                   ", ryn_degisti" & _
                   ",ryn_checksum" & _
                   ",ryn_create_user" & _
                   ",ryn_create_date" & _
                   ",ryn_lastup_user" & _
                   ",ryn_lastup_date" & _
                   ",ryn_special1" & _
                   ", ryn_special2" & _
                   ",ryn_special3" & _
                   ",ryn_kod" & _
                   ",ryn_ismi" & _
                    ") VALUES (" & _
                     +ryn_RECid_DBCno & _
                     "," & ryn_RECid_RECno & _
                     "," & ryn_SpecRECno & _
                     "," & ryn_iptal & _
                     "," & ryn_fileid & _
                     "," & ryn_hidden & _
                     "," & ryn_kilitli & _
                     "," & ryn_degisti & _
                     "," & ryn_checksum & _
                     "," & glb_User_no & _
                     ", GETDATE()" & _
                     "," & glb_User_no & _
                     ",GETDATE()" & _
                     ",'" & Replace(Trim(ryn_special1), "'", " ") & "'" & _
                     ",'" & Replace(Trim(ryn_special2), "'", " ") & "'" & _
                     ",'" & Replace(Trim(ryn_special3), "'", " ") & "'" & _
                     ",'" & Replace(Trim(ryn_kod), "'", " ") & "'" & _
                     ",'" & Replace(Trim(ryn_ismi), "'", " ") & "' )"
                .ExecuteNonQuery()

            End With
            '********************************************************************************************************************
            With cmd
                ' Copies the new server number into ryn_RECid_RECno for the row just inserted.
                ' @@IDENTITY still refers to that insert because this runs next on the same
                ' connection.
                .CommandText = "UPDATE STOK_REYONLARI SET ryn_RECid_RECno=ryn_RECno WHERE ryn_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                '********************************************************************************************************************
                .CommandText = "select @@IDENTITY as RECid"
                dr = .ExecuteReader
                If dr.Read Then
                    Me.ryn_RECno = dr.Item("RECid")
                End If
                dr.Close()
                '********************************************************************************************************************
            End With
        Else
            With cmd
                ' On update, the create user and create date are left as they are on the server.
                ' The last-update user and date are set from glb_User_no and GETDATE() rather than
                ' from the fields.
                .CommandText = "UPDATE STOK_REYONLARI SET ryn_RECid_DBCno = " & ryn_RECid_DBCno & _
                     ",ryn_RECid_RECno = " & ryn_RECid_RECno & _
                     ",ryn_SpecRECno = " & ryn_SpecRECno & _
                     ",ryn_iptal = " & ryn_iptal & _
                     ",ryn_fileid = " & ryn_fileid & _
                     ",ryn_hidden = " & ryn_hidden & _
                     ",ryn_kilitli = " & ryn_kilitli & _
                     ",ryn_degisti = " & ryn_degisti & _
                     ",ryn_checksum = " & ryn_checksum & _
                     ",ryn_lastup_user = " & glb_User_no & _
                     ",ryn_lastup_date = GETDATE()" & _
                     ",ryn_special1 = '" & Replace(Trim(ryn_special1), "'", " ") & "'" & _
                     ",ryn_special2 = '" & Replace(Trim(ryn_special2), "'", " ") & "'" & _
                     ",ryn_special3 = '" & Replace(Trim(ryn_special3), "'", " ") & "'" & _
                     ",ryn_kod = '" & Replace(Trim(ryn_kod), "'", " ") & "'" & _
                     ",ryn_ismi = '" & Replace(Trim(ryn_ismi), "'", " ") & "'" & _
                     " WHERE ryn_RECno = " & ryn_RECno
                .ExecuteNonQuery()
                '********************************************************************************************************************
            End With
        End If
        '********************************************************************************************************************
        If bWasOpen = False Then
            StopDBConn()
        End If
        ' Success is reported only after the insert or update statements have run and any
        ' connection opened here has been closed.
        UploadToServer = True
        Exit Function
' Reached after a missing local connection or a failed server connection. The result stays False,
' and the only feedback is the message already shown.
CLOSE_Err:
        '********************************************************************************************************************
        Exit Function
' The error handler shows the error number and description, closes the reader if it is still open,
' and closes the server connection when this call opened it.
hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If bWasOpen = False Then StopDBConn()
    End Function
    ''' <summary>
    ''' Copies server rows into the local table, one row at a time through this instance's fields.
    ''' With bOnlyModified False it replaces the local table's contents. With True it fetches only
    ''' rows edited since the newest local edit and inserts or updates them.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Download_All_FromServer = False
        '********************************************************************************************************************
        Dim bWasOpen As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = 0 Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                GoTo CLOSE_Err
            End If
        Else
            bWasOpen = True
        End If
        '********************************************************************************************************************
        Dim cmdOnline As New SqlCommand
        Dim cmdLocal As New SqlCeCommand
        Dim bExists As Boolean
        Dim cmdLocal_exists As SqlCeCommand
        Dim dr_exists As SqlCeDataReader
        Dim drOnline As SqlDataReader
        Dim cmdINS As New SqlCeCommand
        Dim drINS As SqlCeDataReader
        ' sQueryFilter starts as sFilter. In incremental mode it may also get a date condition,
        ' and its final value chooses between plain insert and insert-or-update in the loop.
        Dim sQueryFilter As String = sFilter
        '********************************************************************************************************************

        '********************************************************************************************************************
        If bOnlyModified = False Then
            cmdLocal.Connection = dbConnCE
            cmdLocal.CommandText = "DELETE FROM STOK_REYONLARI"
            cmdLocal.ExecuteNonQuery()
            cmdLocal.Dispose()
        Else
            cmdINS.Connection = dbConnCE
            ' The newest local edit date is taken only among rows matching sFilter. If the local
            ' table has no such rows, MAX is NULL, no date condition is added, and every server
            ' row matching sFilter is downloaded.
            cmdINS.CommandText = "SELECT MAX(ryn_lastup_date) as MAX_EditDate FROM STOK_REYONLARI WHERE 1=1 " & sFilter
            drINS = cmdINS.ExecuteReader
            If drINS.Read = True Then
                If IsDBNull(drINS("MAX_EditDate")) = False Then
                    ' Date example: if the newest local edit is 10:00, the server is asked for
                    ' rows with ryn_lastup_date at or after 10:00. Rows stamped exactly 10:00 are
                    ' fetched again and hit the existence check below, so they are updated rather
                    ' than duplicated.
                    sQueryFilter = sQueryFilter & " AND ryn_lastup_date>=" & SQLDateTime(CDate(drINS("MAX_EditDate"))) & " "
                End If
            End If
            drINS.Close()
            drINS.Dispose()
            cmdINS.Dispose()
        End If
        With cmdOnline
            .Connection = dbConn
            ' The row count feeds the progress globals. glb_ProsesMaxRecord is the total, and
            ' glb_ProsesActiveRecord counts rows as the loop handles them.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_REYONLARI WHERE 1=1 " & sQueryFilter

            drOnline = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If drOnline.Read Then
                glb_ProsesMaxRecord = IfDBNull(drOnline("ToplamKayit"), 0)
            End If
            drOnline.Close()
        End With
        '********************************************************************************************************************
        With cmdOnline
            .CommandText = "SELECT ryn_RECno, ryn_RECid_DBCno" & _
                ",ryn_RECid_RECno" & _
                ",ryn_SpecRECno" & _
                ",ryn_iptal" & _
                ",ryn_fileid" & _
                ",ryn_hidden" & _
                ",ryn_kilitli" & _
                ", ryn_degisti" & _
                ",ryn_checksum" & _
                ",ryn_create_user" & _
                ",ryn_create_date" & _
                ",ryn_lastup_user" & _
                ",ryn_lastup_date" & _
                ",ryn_special1" & _
                ", ryn_special2" & _
                ",ryn_special3" & _
                ",ryn_kod" & _
                ",ryn_ismi" & _
                " FROM STOK_REYONLARI " & _
                " WHERE 1=1 " & sQueryFilter
            ' Rows arrive in edit-date order, then by number. A cancelled download has therefore
            ' stored the oldest edits, and the next incremental run resumes from the newest date
            ' stored.
            .CommandText = .CommandText & "  ORDER BY ryn_lastup_date,ryn_RECno "
            drOnline = .ExecuteReader()
            Try
            ' Each server row is loaded into this instance's fields and written locally. When the
            ' loop ends, the fields hold the last row downloaded.
            Do While drOnline.Read
                '********************************************************************************************************************
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ryn_RECno = IfDBNull(drOnline.Item("ryn_RECno"), 0)
                ryn_RECid_DBCno = IfDBNull(drOnline.Item("ryn_RECid_DBCno"), 0)
                ryn_RECid_RECno = IfDBNull(drOnline.Item("ryn_RECid_RECno"), 0)
                ryn_SpecRECno = IfDBNull(drOnline.Item("ryn_SpecRECno"), 0)
                ryn_iptal = IfDBNull(drOnline.Item("ryn_iptal"), 0)
                ryn_fileid = IfDBNull(drOnline.Item("ryn_fileid"), 0)
                ryn_hidden = IfDBNull(drOnline.Item("ryn_hidden"), 0)
                ryn_kilitli = IfDBNull(drOnline.Item("ryn_kilitli"), 0)
                ryn_degisti = IfDBNull(drOnline.Item("ryn_degisti"), 0)
                ryn_checksum = IfDBNull(drOnline.Item("ryn_checksum"), 0)
                ryn_create_user = IfDBNull(drOnline.Item("ryn_create_user"), 0)
                ryn_create_date = IfDBNull(drOnline.Item("ryn_create_date"), DateSerial(1900, 1, 1))
                ryn_lastup_user = IfDBNull(drOnline.Item("ryn_lastup_user"), 0)
                ryn_lastup_date = IfDBNull(drOnline.Item("ryn_lastup_date"), DateSerial(1900, 1, 1))
                ryn_special1 = IfDBNull(drOnline.Item("ryn_special1"), "")
                ryn_special2 = IfDBNull(drOnline.Item("ryn_special2"), "")
                ryn_special3 = IfDBNull(drOnline.Item("ryn_special3"), "")
                ryn_kod = IfDBNull(drOnline.Item("ryn_kod"), "")
                ryn_ismi = IfDBNull(drOnline.Item("ryn_ismi"), "")
                '********************************************************************************************************************
                If sQueryFilter = "" Then
                    Call Insert_Local()
                Else
                    ' bExists ends True only when no local row has this ryn_RECno. That case leads
                    ' to Insert_Local, and a found row leads to Update_Local.
                    bExists = True
                    cmdLocal_exists = New SqlCeCommand
                    With cmdLocal_exists
                        .Connection = dbConnCE
                        .CommandText = "SELECT ryn_RECno FROM STOK_REYONLARI WHERE ryn_RECno=" & ryn_RECno
                        dr_exists = .ExecuteReader()
                        If dr_exists.Read = True Then
                            bExists = False
                        End If
                        dr_exists.Close()
                        dr_exists.Dispose()
                        .Dispose()
                    End With
                    If bExists = True Then
                        Call Insert_Local()
                    Else
                        Call Update_Local()
                    End If
                End If
                ' DoEvents lets the form repaint and handle a cancel button that sets
                ' glb_ProsesCanceled. Leaving the loop this way keeps the rows written so far, and
                ' the function still returns True.
                Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit Do
                End If
            Loop
            Catch
                drOnline.Close()
                If bWasOpen = False Then StopDBConn()
                Throw
            End Try
            drOnline.Close()
            '********************************************************************************************************************
        End With
        ' True means the loop finished or was cancelled without an error. A failed server
        ' connection skips to the label and returns False.
        Download_All_FromServer = True
        If bWasOpen = False Then
            StopDBConn()
        End If
CLOSE_Err:
    End Function
    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA lists it, so calling this on a missing
    ''' table does nothing. It also does nothing when the local connection is closed.
    ''' </summary>
    Sub DropTable()
        '********************************************************************************************************************
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        '********************************************************************************************************************
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bExists As Boolean
        '********************************************************************************************************************
        bExists = False
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_REYONLARI'"
        dr = cmd.ExecuteReader
        If dr.Read = True Then
            bExists = True
        End If
        dr.Close()
        dr.Dispose()
        cmd.Dispose()
        '********************************************************************************************************************
        If bExists = True Then
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "DROP TABLE STOK_REYONLARI"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If
        '********************************************************************************************************************
    End Sub
    ''' <summary>
    ''' Constructing an instance makes sure the local table exists. If dbConnCE is not open at that
    ''' moment, the check is skipped and the table is not created, so the local methods would fail
    ''' on a missing table.
    ''' </summary>
    Public Sub New()
        '********************************************************************************************************************
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        '********************************************************************************************************************
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bExists As Boolean
        '********************************************************************************************************************
        bExists = False
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_REYONLARI'"
        dr = cmd.ExecuteReader
        If dr.Read = True Then
            bExists = True
        End If
        dr.Close()
        dr.Dispose()
        cmd.Dispose()
        '********************************************************************************************************************
        If bExists = False Then
            Call CreateTable_Local()
        End If
        '********************************************************************************************************************
    End Sub
End Class
