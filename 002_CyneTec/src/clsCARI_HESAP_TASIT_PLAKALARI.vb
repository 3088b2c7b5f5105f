''' <summary>
''' Holds the columns of one vehicle-plate row as public fields and copies that row between a local
''' SQL Server CE table and the remote SQL Server table of the same name. Creating an instance makes
''' the local table if it is missing, as long as the local connection is open. The local methods
''' build SQL text from the fields and find rows by plk_RECno. Select_Online and UploadToServer move
''' a single row to or from the server. Download_All_FromServer loads each server row into these
''' same fields and writes it locally through Insert_Local or Update_Local, so afterwards the fields
''' hold the last row read. The remote connection is opened only when needed, and each method closes
''' it only if that method opened it.
''' </summary>
Public Class clsCARI_HESAP_TASIT_PLAKALARI
    ''' <summary>
    ''' Key used by every WHERE clause here. A value of 0 means the row has no number yet:
    ''' Insert_Local gives it the next local number, and UploadToServer treats 0 as a new server
    ''' row.
    ''' </summary>
    Public plk_RECno As Long = 0
    Public plk_RECid_DBCno As Integer = 0
    Public plk_RECid_RECno As Long = 0
    Public plk_SpecRECno As Long = 0
    Public plk_iptal As Long = 0
    Public plk_fileid As Integer = 0
    Public plk_hidden As Long = 0
    Public plk_kilitli As Long = 0
    Public plk_degisti As Long = 0
    Public plk_checksum As Long = 0
    Public plk_create_user As Integer = 0
    ''' <summary>
    ''' 1 Jan 1900 serves as the empty date. The Select and download code puts it back whenever the
    ''' date column is NULL.
    ''' </summary>
    Public plk_create_date As Date = DateSerial(1900, 1, 1)
    Public plk_lastup_user As Integer = 0
    Public plk_lastup_date As Date = DateSerial(1900, 1, 1)
    Public plk_special1 As String = ""
    Public plk_special2 As String = ""
    Public plk_special3 As String = ""
    Public plk_kod As String = ""
    Public plk_arac As String = ""
    Public plk_musterikodu As String = ""

    ''' <summary>
    ''' Exists only in the local table. The server SELECTs and both upload statements never touch
    ''' it, so Select_Online and downloads leave it at its previous value.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Appended word for word after "WHERE 1=1" in the download queries, both local and remote. A
    ''' non-empty value must therefore begin with a connector such as " AND ...".
    ''' </summary>
    Public sFilter As String = ""
    ''' <summary>
    ''' Builds the local table from the fields. MID is a local identity column that no field maps
    ''' to. Text fields must fit the nVARCHAR widths given here (4, 25, 30 and 25). No value is
    ''' returned.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim sqlComm As New SqlServerCe.SqlCeCommand()

        With sqlComm
            ' Uses dbConnCE as it stands. The constructor calls this only after confirming the
            ' connection is open.
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE CARI_HESAP_TASIT_PLAKALARI(" & _
            "MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",plk_RECno INT DEFAULT 0 " & _
            " ,plk_RECid_DBCno INT DEFAULT 0 " & _
            ",plk_RECid_RECno INT DEFAULT 0 " & _
            ",plk_SpecRECno INT DEFAULT 0 " & _
            ",plk_iptal INT DEFAULT 0 " & _
            ",plk_fileid INT DEFAULT 0 " & _
            ",plk_hidden INT DEFAULT 0 " & _
            ",plk_kilitli INT DEFAULT 0 " & _
            " ,plk_degisti INT DEFAULT 0 " & _
            ",plk_checksum INT DEFAULT 0 " & _
            ",plk_create_user INT DEFAULT 0 " & _
            ",plk_create_date DATETIME DEFAULT 0 " & _
            ",plk_lastup_user INT DEFAULT 0 " & _
            ",plk_lastup_date DATETIME DEFAULT 0 " & _
            ",plk_special1 nVARCHAR(4)  DEFAULT '' " & _
            ",plk_special2 nVARCHAR(4)  DEFAULT ''" & _
            ",plk_special3 nVARCHAR(4)  DEFAULT ''" & _
            ",plk_kod nVARCHAR(25)  DEFAULT ''" & _
            ",plk_arac nVARCHAR(30)  DEFAULT ''" & _
            ",plk_musterikodu nVARCHAR(25)  DEFAULT ''" & _
            ",bTransfer INT DEFAULT 0" & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the fields as a new local row. A non-zero plk_RECno is kept as it is, which is how
    ''' downloads keep the server numbers. A zero plk_RECno becomes one more than the highest local
    ''' number: with local rows 1, 2 and 7 the new row gets 8.
    ''' </summary>
    Public Function Insert_Local()
        Dim sqlComm As New SqlServerCe.SqlCeCommand()
        Dim sqlComm2 As New SqlServerCe.SqlCeCommand()
        Dim sqlRead As SqlServerCe.SqlCeDataReader

        If plk_RECno = 0 Then
            With sqlComm2
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(plk_RECno) as MAXID FROM CARI_HESAP_TASIT_PLAKALARI WHERE 1=1 "
                sqlRead = .ExecuteReader()
                ' On an empty table MAX returns one row holding NULL. This check then leaves
                ' plk_RECno at 0, and the increment below makes it 1.
                If sqlRead.Read AndAlso Not IsDBNull(sqlRead.Item("MAXID")) Then
                    plk_RECno = sqlRead.Item("MAXID")
                End If
                sqlRead.Close()
                sqlRead.Dispose()
                .Dispose()
            End With

            plk_RECno += 1
        End If

        With sqlComm
            .Connection = dbConnCE
            ' Values are joined into the SQL text. Numbers go in as plain text and dates through
            ' SQLDateTime. Strings are trimmed and each single quote is replaced by a space, so "
            ' O'NEIL " is stored as "O NEIL".
            .CommandText = "INSERT INTO CARI_HESAP_TASIT_PLAKALARI " & _
            "(" & _
            "plk_RECno" & _
            ", plk_RECid_DBCno" & _
            ",plk_RECid_RECno" & _
            ",plk_SpecRECno" & _
            ",plk_iptal" & _
            ",plk_fileid" & _
            ",plk_hidden" & _
            ",plk_kilitli" & _
            ", plk_degisti" & _
            ",plk_checksum" & _
            ",plk_create_user" & _
            ",plk_create_date" & _
            ",plk_lastup_user" & _
            ",plk_lastup_date" & _
            ",plk_special1" & _
            ", plk_special2" & _
            ",plk_special3" & _
            ",plk_kod" & _
            ",plk_arac" & _
            ",plk_musterikodu" & _
            ",bTransfer" & _
            ") VALUES (" & _
            plk_RECno & _
            ", " & plk_RECid_DBCno & _
            "," & plk_RECid_RECno & _
            "," & plk_SpecRECno & _
            "," & plk_iptal & _
            "," & plk_fileid & _
            "," & plk_hidden & _
            "," & plk_kilitli & _
            ", " & plk_degisti & _
            "," & plk_checksum & _
            "," & plk_create_user & _
            "," & SQLDateTime(plk_create_date) & _
            "," & plk_lastup_user & _
            "," & SQLDateTime(plk_lastup_date) & _
            ",'" & Replace(Trim(plk_special1), "'", " ") & _
            "', '" & Replace(Trim(plk_special2), "'", " ") & _
            "','" & Replace(Trim(plk_special3), "'", " ") & _
            "','" & Replace(Trim(plk_kod), "'", " ") & _
            "','" & Replace(Trim(plk_arac), "'", " ") & _
            "','" & Replace(Trim(plk_musterikodu), "'", " ") & _
            "'," & bTransfer & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the local rows whose plk_RECno equals the field with the current
    ''' field values. If no row matches, nothing changes and no error is raised. Strings get the
    ''' same trim and quote replacement as Insert_Local.
    ''' </summary>
    Public Function Update_Local()
        Dim sqlComm As New SqlServerCe.SqlCeCommand()

        With sqlComm
            .Connection = dbConnCE
            .CommandText = "UPDATE CARI_HESAP_TASIT_PLAKALARI SET " & _
            "plk_RECno = " & plk_RECno & _
            ",plk_RECid_DBCno = " & plk_RECid_DBCno & _
            ",plk_RECid_RECno = " & plk_RECid_RECno & _
            ",plk_SpecRECno = " & plk_SpecRECno & _
            ",plk_iptal = " & plk_iptal & _
            ",plk_fileid = " & plk_fileid & _
            ",plk_hidden = " & plk_hidden & _
            ",plk_kilitli = " & plk_kilitli & _
            ",plk_degisti = " & plk_degisti & _
            ",plk_checksum = " & plk_checksum & _
            ",plk_create_user = " & plk_create_user & _
            ",plk_create_date = " & SQLDateTime(plk_create_date) & _
            ",plk_lastup_user = " & plk_lastup_user & _
            ",plk_lastup_date = " & SQLDateTime(plk_lastup_date) & _
            ",plk_special1 = '" & Replace(Trim(plk_special1), "'", " ") & _
            "',plk_special2 = '" & Replace(Trim(plk_special2), "'", " ") & _
            "',plk_special3 = '" & Replace(Trim(plk_special3), "'", " ") & _
            "',plk_kod = '" & Replace(Trim(plk_kod), "'", " ") & _
            "',plk_arac = '" & Replace(Trim(plk_arac), "'", " ") & _
            "',plk_musterikodu = '" & Replace(Trim(plk_musterikodu), "'", " ") & _
            "' ,bTransfer = " & bTransfer & _
            " WHERE plk_RECno = " & plk_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes the local rows numbered plk_RECno. With plk_RECno at 0, only rows stored with number
    ''' 0 are affected.
    ''' </summary>
    Public Sub Delete_Local()
        Dim sqlComm As New SqlServerCe.SqlCeCommand()

        With sqlComm
            .Connection = dbConnCE
            .CommandText = "DELETE FROM CARI_HESAP_TASIT_PLAKALARI WHERE plk_RECno = " & plk_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is not open. It returns True whether or not a
    ''' row matched. When no row matches, every field keeps its previous value, so the return value
    ''' alone does not show that a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim sqlComm As New SqlServerCe.SqlCeCommand()
        Dim sqlRead As SqlServerCe.SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With sqlComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM CARI_HESAP_TASIT_PLAKALARI WHERE plk_RECno = " & plk_RECno

            sqlRead = .ExecuteReader()

            If sqlRead.Read() Then
                plk_RECno = IfDBNull(sqlRead.Item("plk_RECno"), 0)
                plk_RECid_DBCno = IfDBNull(sqlRead.Item("plk_RECid_DBCno"), 0)
                plk_RECid_RECno = IfDBNull(sqlRead.Item("plk_RECid_RECno"), 0)
                plk_SpecRECno = IfDBNull(sqlRead.Item("plk_SpecRECno"), 0)
                plk_iptal = IfDBNull(sqlRead.Item("plk_iptal"), 0)
                plk_fileid = IfDBNull(sqlRead.Item("plk_fileid"), 0)
                plk_hidden = IfDBNull(sqlRead.Item("plk_hidden"), 0)
                plk_kilitli = IfDBNull(sqlRead.Item("plk_kilitli"), 0)
                plk_degisti = IfDBNull(sqlRead.Item("plk_degisti"), 0)
                plk_checksum = IfDBNull(sqlRead.Item("plk_checksum"), 0)
                plk_create_user = IfDBNull(sqlRead.Item("plk_create_user"), 0)
                plk_create_date = IfDBNull(sqlRead.Item("plk_create_date"), DateSerial(1900, 1, 1))
                plk_lastup_user = IfDBNull(sqlRead.Item("plk_lastup_user"), 0)
                plk_lastup_date = IfDBNull(sqlRead.Item("plk_lastup_date"), DateSerial(1900, 1, 1))
                plk_special1 = IfDBNull(sqlRead.Item("plk_special1"), "")
                plk_special2 = IfDBNull(sqlRead.Item("plk_special2"), "")
                plk_special3 = IfDBNull(sqlRead.Item("plk_special3"), "")
                plk_kod = IfDBNull(sqlRead.Item("plk_kod"), "")
                plk_arac = IfDBNull(sqlRead.Item("plk_arac"), "")
                plk_musterikodu = IfDBNull(sqlRead.Item("plk_musterikodu"), "")
                ' Read straight from the reader, unlike the other columns, which pass through
                ' IfDBNull.
                bTransfer = sqlRead.Item("bTransfer")
            End If

            sqlRead.Close()
            sqlRead.Dispose()
            .Dispose()
        End With

        Select_Local = True
    End Function

    ''' <summary>
    ''' Fills the fields from the server row numbered plk_RECno. It returns False only when the
    ''' connection cannot be opened. It returns True after the query even if no row matched, in
    ''' which case the fields are unchanged. bTransfer is never read here.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bConnected As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand()
        Dim sqlReader As SqlClient.SqlDataReader
        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bConnected = False

            If Not StartDBConn() Then
                ' The message says the remote server connection could not be made; the function
                ' then returns False without querying.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If

        With sqlCommand
            .Connection = dbConn
            .CommandText = "SELECT plk_RECno, plk_RECid_DBCno,plk_RECid_RECno,plk_SpecRECno,plk_iptal,plk_fileid,plk_hidden,plk_kilitli, plk_degisti,plk_checksum,plk_create_user,plk_create_date,plk_lastup_user,plk_lastup_date,plk_special1, plk_special2,plk_special3,plk_kod,plk_arac,plk_musterikodu FROM CARI_HESAP_TASIT_PLAKALARI WHERE plk_RECno = " & plk_RECno
            sqlReader = .ExecuteReader()

            If sqlReader.Read() Then
                plk_RECno = IfDBNull(sqlReader("plk_RECno"), 0)
                plk_RECid_DBCno = IfDBNull(sqlReader("plk_RECid_DBCno"), 0)
                plk_RECid_RECno = IfDBNull(sqlReader("plk_RECid_RECno"), 0)
                plk_SpecRECno = IfDBNull(sqlReader("plk_SpecRECno"), 0)
                plk_iptal = IfDBNull(sqlReader("plk_iptal"), 0)
                plk_fileid = IfDBNull(sqlReader("plk_fileid"), 0)
                plk_hidden = IfDBNull(sqlReader("plk_hidden"), 0)
                plk_kilitli = IfDBNull(sqlReader("plk_kilitli"), 0)
                plk_degisti = IfDBNull(sqlReader("plk_degisti"), 0)
                plk_checksum = IfDBNull(sqlReader("plk_checksum"), 0)
                plk_create_user = IfDBNull(sqlReader("plk_create_user"), 0)
                plk_create_date = IfDBNull(sqlReader("plk_create_date"), DateSerial(1900, 1, 1))
                plk_lastup_user = IfDBNull(sqlReader("plk_lastup_user"), 0)
                plk_lastup_date = IfDBNull(sqlReader("plk_lastup_date"), DateSerial(1900, 1, 1))
                plk_special1 = IfDBNull(sqlReader("plk_special1"), "")
                plk_special2 = IfDBNull(sqlReader("plk_special2"), "")
                plk_special3 = IfDBNull(sqlReader("plk_special3"), "")
                plk_kod = IfDBNull(sqlReader("plk_kod"), "")
                plk_arac = IfDBNull(sqlReader("plk_arac"), "")
                plk_musterikodu = IfDBNull(sqlReader("plk_musterikodu"), "")
            End If

            sqlReader.Close()

        End With

        Select_Online = True

        ' bConnected is False only when this call opened the connection, so a connection the
        ' caller opened stays open.
        If bConnected = False Then
            Call StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Sends the fields to the server. It inserts when plk_RECno is 0 and updates the server row
    ''' with that number otherwise. It returns True only after every statement has run.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to err_. There the function returns False, shows the error
        ' number and text, closes an open reader, and closes the remote connection if this call
        ' opened it.
        On Error GoTo err_

        UploadToServer = False

        Dim bConnected As Boolean
        Dim sqlComm As New SqlClient.SqlCommand()
        Dim sqlRead As SqlClient.SqlDataReader
        Dim bInsert As Boolean

        ' The local connection must be open even though only the server is written; otherwise the
        ' call ends with a message and returns False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If

        With sqlComm
            .Connection = dbConn

            bInsert = True

            ' The choice rests only on plk_RECno. A row downloaded from the server already has its
            ' number, so uploading it updates that row.
            If plk_RECno = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If


            If bInsert Then
                With sqlComm
                    ' plk_RECno is left out so the server assigns it as the identity. Both user
                    ' columns get glb_User_no and both date columns get the server's GETDATE();
                    ' the plk_create_* and plk_lastup_* fields are ignored.
                    .CommandText = "INSERT INTO CARI_HESAP_TASIT_PLAKALARI " & _
                    "(" & _
                    "plk_RECid_DBCno" & _
                    ",plk_RECid_RECno" & _
                    ",plk_SpecRECno" & _
                    ",plk_iptal" & _
                    ",plk_fileid" & _
                    ",plk_hidden" & _
                    ",plk_kilitli" & _
                    ", plk_degisti" & _
                    ",plk_checksum" & _
                    ",plk_create_user" & _
                    ",plk_create_date" & _
                    ",plk_lastup_user" & _
                    ",plk_lastup_date" & _
                    ",plk_special1" & _
                    ", plk_special2" & _
                    ",plk_special3" & _
                    ",plk_kod" & _
                    ",plk_arac" & _
                    ",plk_musterikodu" & _
                    ") VALUES (" & _
                    plk_RECid_DBCno & _
                    "," & plk_RECid_RECno & _
                    "," & plk_SpecRECno & _
                    "," & plk_iptal & _
                    "," & plk_fileid & _
                    "," & plk_hidden & _
                    "," & plk_kilitli & _
                    "," & plk_degisti & _
                    "," & plk_checksum & _
                    "," & glb_User_no & _
                    ", GETDATE()" & _
                    "," & glb_User_no & _
                    ",GETDATE()" & _
                    ",'" & Replace(Trim(plk_special1), "'", " ") & _
                    "','" & Replace(Trim(plk_special2), "'", " ") & _
                    "','" & Replace(Trim(plk_special3), "'", " ") & _
                    "','" & Replace(Trim(plk_kod), "'", " ") & _
                    "','" & Replace(Trim(plk_arac), "'", " ") & _
                    "','" & Replace(Trim(plk_musterikodu), "'", " ") & _
                    "' )"
                    .ExecuteNonQuery()
                End With

                ' Copies the new identity into plk_RECid_RECno on the server row. It runs on the
                ' same connection straight after the insert, so @@IDENTITY still refers to that
                ' row. The local plk_RECid_RECno field is not changed by this.
                .CommandText = "UPDATE CARI_HESAP_TASIT_PLAKALARI SET plk_RECid_RECno=plk_RECno WHERE plk_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                .CommandText = "select @@IDENTITY as RECid"
                sqlRead = .ExecuteReader()

                If sqlRead.Read() Then
                    ' Stores the server number in the field. If the server assigned 154, plk_RECno
                    ' becomes 154, and the next UploadToServer call takes the update branch for
                    ' that row.
                    plk_RECno = sqlRead.Item("RECid")
                End If
                sqlRead.Close()
            Else
                With sqlComm
                    ' The create columns are left untouched. plk_lastup_user gets glb_User_no and
                    ' plk_lastup_date gets GETDATE(), whatever the fields hold.
                    .CommandText = "UPDATE CARI_HESAP_TASIT_PLAKALARI SET " & _
                    "plk_RECid_DBCno = " & plk_RECid_DBCno & _
                    ",plk_RECid_RECno = " & plk_RECid_RECno & _
                    ",plk_SpecRECno = " & plk_SpecRECno & _
                    ",plk_iptal = " & plk_iptal & _
                    ",plk_fileid = " & plk_fileid & _
                    ",plk_hidden = " & plk_hidden & _
                    ",plk_kilitli = " & plk_kilitli & _
                    ",plk_degisti = " & plk_degisti & _
                    ",plk_checksum = " & plk_checksum & _
                    ",plk_lastup_user = " & glb_User_no & _
                    ",plk_lastup_date = GETDATE()" & _
                    ",plk_special1 = '" & Replace(Trim(plk_special1), "'", " ") & _
                    "',plk_special2 = '" & Replace(Trim(plk_special2), "'", " ") & _
                    "',plk_special3 = '" & Replace(Trim(plk_special3), "'", " ") & _
                    "',plk_kod = '" & Replace(Trim(plk_kod), "'", " ") & _
                    "',plk_arac = '" & Replace(Trim(plk_arac), "'", " ") & _
                    "',plk_musterikodu = '" & Replace(Trim(plk_musterikodu), "'", " ") & _
                    "' WHERE plk_RECno = " & plk_RECno

                    .ExecuteNonQuery()
                End With
            End If
        End With

        If bConnected = False Then
            Call StopDBConn()
        End If

        UploadToServer = True

        Exit Function
err_:
        UploadToServer = False

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

        ' sqlRead is still Nothing when the error came before the identity query.
        If sqlRead IsNot Nothing AndAlso Not sqlRead.IsClosed Then
            sqlRead.Close()
        End If

        If bConnected = False AndAlso dbConn.State = ConnectionState.Open Then
            Call StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. In the default full mode the local table is emptied
    ''' first. With bOnlyModified, only rows changed since the newest local plk_lastup_date are
    ''' fetched, then inserted or updated by plk_RECno. Progress goes to glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord, and glb_ProsesCanceled stops the loop. Errors are thrown to the
    ''' caller.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bConnected As Boolean
        Dim sqlComm As New SqlClient.SqlCommand()
        Dim sqlComm2 As New SqlServerCe.SqlCeCommand
        Dim sqlRead As SqlClient.SqlDataReader
        Dim sqlComm3 As New SqlServerCe.SqlCeCommand
        Dim sWhere As String = sFilter

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bConnected = False

            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If

        ' Local rows are deleted before any server row is read. A cancelled or failed full
        ' download therefore leaves only the rows copied up to that point.
        If Not bOnlyModified Then
            With sqlComm2
                .Connection = dbConnCE
                .CommandText = "DELETE FROM CARI_HESAP_TASIT_PLAKALARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            Dim sqlRead2 As SqlServerCe.SqlCeDataReader

            With sqlComm2
                .Connection = dbConnCE
                ' Finds the newest local change date under the same filter and limits the server
                ' query to rows changed at or after it. If that date is 10:15:00, server rows with
                ' plk_lastup_date ≥ 10:15:00 are fetched, including ones already held, which are
                ' then updated. If the local table is empty, MAX is NULL and no date limit is
                ' added.
                .CommandText = "SELECT MAX(plk_lastup_date) as MAX_EditDate FROM CARI_HESAP_TASIT_PLAKALARI WHERE 1=1 " & sWhere
                sqlRead2 = .ExecuteReader()
                If sqlRead2.Read AndAlso Not IsDBNull(sqlRead2.Item("MAX_EditDate")) Then
                    sWhere &= " AND plk_lastup_date>=" & SQLDateTime(sqlRead2.Item("MAX_EditDate")) & " "
                End If
                sqlRead2.Close()
                sqlRead2.Dispose()
                .Dispose()
            End With
        End If

        Dim iRE As Integer = 0

        With sqlComm
            .Connection = dbConn

            ' The count only sets the progress maximum. It is a separate query from the row SELECT
            ' below.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_HESAP_TASIT_PLAKALARI WHERE 1=1 " & sWhere
            sqlRead = .ExecuteReader()
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If sqlRead.Read() Then
                glb_ProsesMaxRecord = IfDBNull(sqlRead.Item("ToplamKayit"), 0)
            End If
            sqlRead.Close()

            .CommandText = "SELECT " & _
                "plk_RECno, plk_RECid_DBCno,plk_RECid_RECno,plk_SpecRECno,plk_iptal,plk_fileid,plk_hidden,plk_kilitli, " & _
                "plk_degisti,plk_checksum,plk_create_user,plk_create_date,plk_lastup_user,plk_lastup_date,plk_special1, plk_special2,plk_special3," & _
                "plk_kod,plk_arac,plk_musterikodu" & _
                " FROM CARI_HESAP_TASIT_PLAKALARI  WHERE 1=1 " & sWhere

            ' Rows arrive oldest change first. If a run stops early, the newest local date matches
            ' the last row processed, and a later bOnlyModified run picks up from there.
            .CommandText = .CommandText & "  ORDER BY plk_lastup_date,plk_RECno "

            sqlRead = .ExecuteReader()

            Try
            Do While sqlRead.Read()
                glb_ProsesActiveRecord += 1

                plk_RECno = IfDBNull(sqlRead.Item("plk_RECno"), 0)
                plk_RECid_DBCno = IfDBNull(sqlRead.Item("plk_RECid_DBCno"), 0)
                plk_RECid_RECno = IfDBNull(sqlRead.Item("plk_RECid_RECno"), 0)
                plk_SpecRECno = IfDBNull(sqlRead.Item("plk_SpecRECno"), 0)
                plk_iptal = IfDBNull(sqlRead.Item("plk_iptal"), 0)
                plk_fileid = IfDBNull(sqlRead.Item("plk_fileid"), 0)
                plk_hidden = IfDBNull(sqlRead.Item("plk_hidden"), 0)
                plk_kilitli = IfDBNull(sqlRead.Item("plk_kilitli"), 0)
                plk_degisti = IfDBNull(sqlRead.Item("plk_degisti"), 0)
                plk_checksum = IfDBNull(sqlRead.Item("plk_checksum"), 0)
                plk_create_user = IfDBNull(sqlRead.Item("plk_create_user"), 0)
                plk_create_date = IfDBNull(sqlRead.Item("plk_create_date"), DateSerial(1900, 1, 1))
                plk_lastup_user = IfDBNull(sqlRead.Item("plk_lastup_user"), 0)
                plk_lastup_date = IfDBNull(sqlRead.Item("plk_lastup_date"), DateSerial(1900, 1, 1))
                plk_special1 = IfDBNull(sqlRead.Item("plk_special1"), "")
                plk_special2 = IfDBNull(sqlRead.Item("plk_special2"), "")
                plk_special3 = IfDBNull(sqlRead.Item("plk_special3"), "")
                plk_kod = IfDBNull(sqlRead.Item("plk_kod"), "")
                plk_arac = IfDBNull(sqlRead.Item("plk_arac"), "")
                plk_musterikodu = IfDBNull(sqlRead.Item("plk_musterikodu"), "")

                ' sWhere is empty only when there is no sFilter and no date limit, which means the
                ' local table was just emptied or was already empty. Rows are then inserted
                ' without checking for an existing row. A server row whose plk_RECno is NULL
                ' arrives as 0 and gets a new local number from Insert_Local.
                If sWhere = "" Then
                    Insert_Local()
                Else
                    Dim bNewRecord As Boolean

                    bNewRecord = True

                    ' A new local command is created for each row to check whether a row with this
                    ' plk_RECno is already stored.
                    sqlComm3 = New SqlServerCe.SqlCeCommand
                    With sqlComm3
                        .Connection = dbConnCE
                        .CommandText = "SELECT plk_RECno FROM CARI_HESAP_TASIT_PLAKALARI WHERE plk_RECno=" & plk_RECno
                        Dim sqlRead2 As SqlServerCe.SqlCeDataReader = .ExecuteReader()
                        If sqlRead2.Read() Then
                            bNewRecord = False
                        End If
                        sqlRead2.Close()
                        sqlRead2.Dispose()
                        .Dispose()
                    End With

                    If bNewRecord Then
                        'Yeni kayıt
                        Call Insert_Local()
                    Else
                        'Kayıt var update edilecek!
                        Call Update_Local()
                    End If

                End If

                ' Lets the UI repaint and lets a cancel action set glb_ProsesCanceled. The flag is
                ' checked once per row, after that row has been written.
                System.Windows.Forms.Application.DoEvents()

                If glb_ProsesCanceled Then
                    Exit Do
                End If
            Loop
            Catch
                ' Closes the reader and any connection this call opened, then rethrows the error.
                ' The function result stays False.
                sqlRead.Close()
                If bConnected = False Then
                    Call StopDBConn()
                End If
                Throw
            End Try

            sqlRead.Close()

        End With

        ' A cancelled run also returns True.
        Download_All_FromServer = True

        If bConnected = False Then
            Call StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Does nothing when the local connection is closed or the table is absent. The next instance
    ''' created while the connection is open will create the table again.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExists As Boolean
        Dim sqlComm As New SqlServerCe.SqlCeCommand()

        bTableExists = False
        With sqlComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAP_TASIT_PLAKALARI'"
            Dim sqlRead As SqlServerCe.SqlCeDataReader = .ExecuteReader()
            If sqlRead.Read() Then
                bTableExists = True
            End If
            sqlRead.Close()
            sqlRead.Dispose()
            .Dispose()
        End With

        If bTableExists Then
            sqlComm = New SqlServerCe.SqlCeCommand()
            With sqlComm
                .Connection = dbConnCE
                .CommandText = "DROP TABLE CARI_HESAP_TASIT_PLAKALARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Creating an instance makes sure the local table exists. When dbConnCE is not open, no check
    ''' is made and no table is created.
    ''' </summary>
    Public Sub New()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExists As Boolean
        Dim sqlComm As New SqlServerCe.SqlCeCommand()

        bTableExists = False
        With sqlComm
            .Connection = dbConnCE
            ' A row in INFORMATION_SCHEMA.TABLES with this name means the table already exists, so
            ' CreateTable_Local runs only when no row is returned.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAP_TASIT_PLAKALARI'"
            Dim sqlRead As SqlServerCe.SqlCeDataReader = .ExecuteReader()
            If sqlRead.Read() Then
                bTableExists = True
            End If
            sqlRead.Close()
            sqlRead.Dispose()
            .Dispose()
        End With

        If Not bTableExists Then
            CreateTable_Local()
        End If
    End Sub
End Class
