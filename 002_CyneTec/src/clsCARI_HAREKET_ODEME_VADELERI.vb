''' <summary>
''' Keeps one record of CARI_HAREKET_ODEME_VADELERI in public fields and moves it between a local
''' SQL Server CE table (through dbConnCE) and a server table with the same name (through dbConn).
''' The constructor creates the local table when it is missing. The *_Local methods build SQL text
''' from the current field values, keyed on cop_RECno. Select_Online and UploadToServer read or
''' write a single server row. Download_All_FromServer streams server rows through these same fields
''' and hands each one to Insert_Local or Update_Local, so after any load the instance holds the
''' last row it read.
''' </summary>
Public Class clsCARI_HAREKET_ODEME_VADELERI

    ''' <summary>
    ''' Every WHERE clause in this class uses cop_RECno as the record key. A value of 0 means "not
    ''' yet numbered": Insert_Local then assigns the next local number, and UploadToServer takes the
    ''' server insert path.
    ''' </summary>
    Public cop_RECno As Int64
    Public cop_RECid_DBCno As Int32
    ''' <summary>
    ''' When UploadToServer inserts a new server row, it sets this column on that row equal to the
    ''' row's server cop_RECno.
    ''' </summary>
    Public cop_RECid_RECno As Int64
    Public cop_SpecRECno As Int64
    Public cop_iptal As Int64
    Public cop_fileid As Int32
    Public cop_hidden As Int64
    Public cop_kilitli As Int64
    Public cop_degisti As Int64
    Public cop_checksum As Int64
    ''' <summary>
    ''' The local insert and update store the create and last-update fields as the instance holds
    ''' them. UploadToServer does not send them; it writes glb_User_no and the server's GETDATE()
    ''' instead.
    ''' </summary>
    Public cop_create_user As Int32
    Public cop_create_date As Date
    Public cop_lastup_user As Int32
    Public cop_lastup_date As Date
    Public cop_special1 As String
    Public cop_special2 As String
    Public cop_special3 As String
    Public cop_evrak_tip As Byte
    Public cop_evrakno_seri As String
    Public cop_evrakno_sira As Int64
    Public cop_vade As Date
    Public cop_tutar As Double

    ''' <summary>
    ''' bTransfer exists only on the local side. The local insert, update and select carry it, but
    ''' the server queries never read or write it. Download_All_FromServer does not reset it between
    ''' rows, so each downloaded row is written with whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' This text is appended directly after "WHERE 1=1" in the download queries, so a non-empty
    ''' value must begin with a connector such as " AND ". Download_All_FromServer appends to it
    ''' temporarily and restores the caller's value before it returns.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Called by the constructor only when INFORMATION_SCHEMA shows no table with this name.
    ''' Running it while the table exists would make CREATE TABLE fail.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim subCMD As New SqlServerCe.SqlCeCommand

        With subCMD
            .Connection = dbConnCE

            ' MID is the identity primary key, and cop_RECno is an ordinary column with no unique
            ' constraint. The four string columns are declared as nVARCHAR(4).
            .CommandText = "CREATE TABLE CARI_HAREKET_ODEME_VADELERI(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
            "cop_RECno INT DEFAULT 0  ," & _
            "cop_RECid_DBCno INT DEFAULT 0 ," & _
            "cop_RECid_RECno INT DEFAULT 0 ," & _
            "cop_SpecRECno INT DEFAULT 0 ," & _
            "cop_iptal INT DEFAULT 0 ," & _
            "cop_fileid INT DEFAULT 0 ," & _
            "cop_hidden INT DEFAULT 0 ," & _
            "cop_kilitli INT DEFAULT 0  ," & _
            "cop_degisti INT DEFAULT 0 ," & _
            "cop_checksum INT DEFAULT 0 ," & _
            "cop_create_user INT DEFAULT 0 ," & _
            "cop_create_date DATETIME DEFAULT 0 ," & _
            "cop_lastup_user INT DEFAULT 0 ," & _
            "cop_lastup_date DATETIME DEFAULT 0 ," & _
            "cop_special1 nVARCHAR(4)  DEFAULT '' ," & _
            "cop_special2 nVARCHAR(4)  DEFAULT ''," & _
            "cop_special3 nVARCHAR(4)  DEFAULT ''," & _
            "cop_evrak_tip INT DEFAULT 0 ," & _
            "cop_evrakno_seri nVARCHAR(4)  DEFAULT ''," & _
            "cop_evrakno_sira INT DEFAULT 0 ," & _
            "cop_vade DATETIME DEFAULT 0 ," & _
            "cop_tutar FLOAT DEFAULT 0  ," & _
            "bTransfer INT DEFAULT 0)"

            .ExecuteNonQuery()

            .Dispose()

        End With

    End Function

    ''' <summary>
    ''' Writes the current fields as one new local row. A non-zero cop_RECno is stored unchanged;
    ''' this is how Download_All_FromServer keeps the server's numbers in the local table.
    ''' </summary>
    Public Function Insert_Local()

        Dim subCMD As New SqlServerCe.SqlCeCommand

        Dim subCMD_max As New SqlServerCe.SqlCeCommand
        Dim subMaxReader As SqlServerCe.SqlCeDataReader
        ' Numbering example: if the largest local cop_RECno is 7, the field becomes 8. On an empty
        ' table MAX returns NULL, the field stays 0 and becomes 1. The new number is written back
        ' into the field, so the caller can read it after the insert.
        If cop_RECno = 0 Then
            subCMD_max.Connection = dbConnCE
            subCMD_max.CommandText = "SELECT MAX(cop_RECno) as MAXID FROM CARI_HAREKET_ODEME_VADELERI WHERE 1=1 "
            subMaxReader = subCMD_max.ExecuteReader
            If subMaxReader.Read Then
                If Not IsDBNull(subMaxReader("MAXID")) Then
                    cop_RECno = subMaxReader("MAXID")
                End If
            End If
            subMaxReader.Close()
            subMaxReader.Dispose()
            subCMD_max.Dispose()
            cop_RECno = cop_RECno + 1
        End If

        With subCMD
            .Connection = dbConnCE

            ' Every value is concatenated into the SQL text. Each string is trimmed and any
            ' apostrophe becomes a space, so " A'B " is stored as "A B". Dates pass through
            ' SQLDateTime and the amount through CommaToPoint before concatenation.
            .CommandText = "INSERT INTO CARI_HAREKET_ODEME_VADELERI (cop_RECno, cop_RECid_DBCno," & _
                "cop_RECid_RECno,cop_SpecRECno,cop_iptal,cop_fileid,cop_hidden,cop_kilitli, " & _
                "cop_degisti,cop_checksum,cop_create_user,cop_create_date,cop_lastup_user," & _
                "cop_lastup_date,cop_special1, cop_special2,cop_special3,cop_evrak_tip," & _
                "cop_evrakno_seri,cop_evrakno_sira,cop_vade,cop_tutar " & _
                ",bTransfer) VALUES (" & cop_RECno & ", " & cop_RECid_DBCno & "," & _
                cop_RECid_RECno & "," & cop_SpecRECno & "," & cop_iptal & "," & _
                cop_fileid & "," & cop_hidden & "," & cop_kilitli & ", " & _
                cop_degisti & "," & cop_checksum & "," & cop_create_user & "," & _
                SQLDateTime(cop_create_date) & "," & cop_lastup_user & "," & _
                SQLDateTime(cop_lastup_date) & "," & "'" & Replace(Trim(cop_special1), "'", " ") & "', '" & _
                Replace(Trim(cop_special2), "'", " ") & "','" & Replace(Trim(cop_special3), "'", " ") & "'," & _
                cop_evrak_tip & ",'" & Replace(Trim(cop_evrakno_seri), "'", " ") & "'," & _
                cop_evrakno_sira & "," & _
                SQLDateTime(cop_vade) & "," & _
                CommaToPoint(cop_tutar) & " ," & _
                bTransfer & ")"

            .ExecuteNonQuery()

            .Dispose()

        End With

    End Function

    ''' <summary>
    ''' Overwrites every local column, bTransfer included, on each row whose cop_RECno equals the
    ''' field. Because the key is also the filter, this method cannot change a row's key. If no row
    ''' matches, nothing is written and no error is raised.
    ''' </summary>
    Public Function Update_Local()

        Dim subCMD As New SqlServerCe.SqlCeCommand

        With subCMD

            .Connection = dbConnCE
            .CommandText = "UPDATE CARI_HAREKET_ODEME_VADELERI SET cop_RECno = " & cop_RECno & _
                ",cop_RECid_DBCno = " & cop_RECid_DBCno & _
                ",cop_RECid_RECno = " & cop_RECid_RECno & _
                ",cop_SpecRECno = " & cop_SpecRECno & _
                ",cop_iptal = " & cop_iptal & _
                ",cop_fileid = " & cop_fileid & _
                ",cop_hidden = " & cop_hidden & _
                ",cop_kilitli = " & cop_kilitli & _
                ",cop_degisti = " & cop_degisti & _
                ",cop_checksum = " & cop_checksum & _
                ",cop_create_user = " & cop_create_user & _
                ",cop_create_date = " & SQLDateTime(cop_create_date) & _
                ",cop_lastup_user = " & cop_lastup_user & _
                ",cop_lastup_date = " & SQLDateTime(cop_lastup_date) & _
                ",cop_special1 = '" & Replace(Trim(cop_special1), "'", " ") & _
                "',cop_special2 = '" & Replace(Trim(cop_special2), "'", " ") & _
                "',cop_special3 = '" & Replace(Trim(cop_special3), "'", " ") & _
                "',cop_evrak_tip = " & cop_evrak_tip & _
                ",cop_evrakno_seri = '" & Replace(Trim(cop_evrakno_seri), "'", " ") & _
                "',cop_evrakno_sira = " & cop_evrakno_sira & _
                ",cop_vade = " & SQLDateTime(cop_vade) & _
                ",cop_tutar = " & CommaToPoint(cop_tutar) & _
                " ,bTransfer = " & Me.bTransfer & _
                " WHERE cop_RECno = " & cop_RECno

            .ExecuteNonQuery()

            .Dispose()

        End With

    End Function

    ''' <summary>
    ''' Removes every local row that shares the current cop_RECno. With the field still at 0, the
    ''' target is rows stored with 0.
    ''' </summary>
    Public Sub Delete_Local()

        Dim subCMD As New SqlServerCe.SqlCeCommand

        With subCMD
            .Connection = dbConnCE

            .CommandText = "DELETE FROM CARI_HAREKET_ODEME_VADELERI WHERE cop_RECno = " & Me.cop_RECno

            .ExecuteNonQuery()

            .Dispose()

        End With

    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is not open.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim subCMD As New SqlServerCe.SqlCeCommand
        Dim subDR As SqlServerCe.SqlCeDataReader


        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With subCMD
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM CARI_HAREKET_ODEME_VADELERI WHERE cop_RECno = " & Me.cop_RECno

            subDR = .ExecuteReader

            ' If no row matches, the fields keep their previous values and the method still
            ' returns True. Callers cannot use the return value to tell "found" from "not found".
            If subDR.Read Then
                Me.cop_RECno = IfDBNull(subDR("cop_RECno"), 0)
                Me.cop_RECid_DBCno = IfDBNull(subDR("cop_RECid_DBCno"), 0)
                Me.cop_RECid_RECno = IfDBNull(subDR("cop_RECid_RECno"), 0)
                Me.cop_SpecRECno = IfDBNull(subDR("cop_SpecRECno"), 0)
                Me.cop_iptal = IfDBNull(subDR("cop_iptal"), 0)
                Me.cop_fileid = IfDBNull(subDR("cop_fileid"), 0)
                Me.cop_hidden = IfDBNull(subDR("cop_hidden"), 0)
                Me.cop_kilitli = IfDBNull(subDR("cop_kilitli"), 0)
                Me.cop_degisti = IfDBNull(subDR("cop_degisti"), 0)
                Me.cop_checksum = IfDBNull(subDR("cop_checksum"), 0)
                Me.cop_create_user = IfDBNull(subDR("cop_create_user"), 0)
                Me.cop_create_date = IfDBNull(subDR("cop_create_date"), DateSerial(1900, 1, 1))
                Me.cop_lastup_user = IfDBNull(subDR("cop_lastup_user"), 0)
                Me.cop_lastup_date = IfDBNull(subDR("cop_lastup_date"), DateSerial(1900, 1, 1))
                Me.cop_special1 = IfDBNull(subDR("cop_special1"), "")
                Me.cop_special2 = IfDBNull(subDR("cop_special2"), "")
                Me.cop_special3 = IfDBNull(subDR("cop_special3"), "")
                Me.cop_evrak_tip = IfDBNull(subDR("cop_evrak_tip"), 0)
                Me.cop_evrakno_seri = IfDBNull(subDR("cop_evrakno_seri"), "")
                Me.cop_evrakno_sira = IfDBNull(subDR("cop_evrakno_sira"), 0)
                Me.cop_vade = IfDBNull(subDR("cop_vade"), DateSerial(1900, 1, 1))
                Me.cop_tutar = IfDBNull(subDR("cop_tutar"), 0)
                ' Unlike the other columns, this value is read without IfDBNull.
                Me.bTransfer = subDR("bTransfer")

            End If

            subDR.Close()

            subDR.Dispose()

            .Dispose()

        End With

        Select_Local = True

    End Function

    ''' <summary>
    ''' Reads one server row by cop_RECno into the fields; bTransfer is not selected. As with
    ''' Select_Local, True is returned whether or not a row was found. False is returned only when
    ''' no server connection could be made.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim InitConn As Boolean

        Dim subCMD As New SqlClient.SqlCommand
        Dim subDR As SqlClient.SqlDataReader

        Select_Online = False

        ' InitConn records whether the connection was already open. Only a connection opened here
        ' is closed again by StopDBConn, which leaves a caller's open connection untouched.
        If dbConn.State <> ConnectionState.Open Then
            InitConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            InitConn = True
        End If

        With subCMD
            .Connection = dbConn

            .CommandText = "SELECT cop_RECno, cop_RECid_DBCno," & _
                "cop_RECid_RECno,cop_SpecRECno,cop_iptal,cop_fileid,cop_hidden,cop_kilitli, " & _
                "cop_degisti,cop_checksum,cop_create_user,cop_create_date,cop_lastup_user," & _
                "cop_lastup_date,cop_special1, cop_special2,cop_special3,cop_evrak_tip," & _
                "cop_evrakno_seri,cop_evrakno_sira,cop_vade,cop_tutar  " & _
                "FROM CARI_HAREKET_ODEME_VADELERI WHERE cop_RECno = " & Me.cop_RECno

            subDR = .ExecuteReader

            If subDR.Read Then
                Me.cop_RECno = IfDBNull(subDR("cop_RECno"), 0)
                Me.cop_RECid_DBCno = IfDBNull(subDR("cop_RECid_DBCno"), 0)
                Me.cop_RECid_RECno = IfDBNull(subDR("cop_RECid_RECno"), 0)
                Me.cop_SpecRECno = IfDBNull(subDR("cop_SpecRECno"), 0)
                Me.cop_iptal = IfDBNull(subDR("cop_iptal"), 0)
                Me.cop_fileid = IfDBNull(subDR("cop_fileid"), 0)
                Me.cop_hidden = IfDBNull(subDR("cop_hidden"), 0)
                Me.cop_kilitli = IfDBNull(subDR("cop_kilitli"), 0)
                Me.cop_degisti = IfDBNull(subDR("cop_degisti"), 0)
                Me.cop_checksum = IfDBNull(subDR("cop_checksum"), 0)
                Me.cop_create_user = IfDBNull(subDR("cop_create_user"), 0)
                Me.cop_create_date = IfDBNull(subDR("cop_create_date"), DateSerial(1900, 1, 1))
                Me.cop_lastup_user = IfDBNull(subDR("cop_lastup_user"), 0)
                Me.cop_lastup_date = IfDBNull(subDR("cop_lastup_date"), DateSerial(1900, 1, 1))
                Me.cop_special1 = IfDBNull(subDR("cop_special1"), "")
                Me.cop_special2 = IfDBNull(subDR("cop_special2"), "")
                Me.cop_special3 = IfDBNull(subDR("cop_special3"), "")
                Me.cop_evrak_tip = IfDBNull(subDR("cop_evrak_tip"), 0)
                Me.cop_evrakno_seri = IfDBNull(subDR("cop_evrakno_seri"), "")
                Me.cop_evrakno_sira = IfDBNull(subDR("cop_evrakno_sira"), 0)
                Me.cop_vade = IfDBNull(subDR("cop_vade"), DateSerial(1900, 1, 1))
                Me.cop_tutar = IfDBNull(subDR("cop_tutar"), 0)

            End If

            subDR.Close()

        End With

        Select_Online = True

        If InitConn = False Then
            StopDBConn()
        End If

    End Function

    ''' <summary>
    ''' Sends the current fields to the server. The choice between insert and update depends only on
    ''' whether cop_RECno is 0. On success a newly inserted record's server number is left in
    ''' cop_RECno. The return value is True on success and False after any error or missing
    ''' connection.
    ''' </summary>
    Public Function UploadToServer() As Boolean

        ' Any runtime error jumps to the handler at the end, which closes an open reader, closes a
        ' connection this call opened, shows Err.Number and Err.Description, and returns False.
        On Error GoTo ErrorUploadToServer

        UploadToServer = False

        Dim InitConn As Boolean

        Dim subCMD As New SqlClient.SqlCommand
        Dim subDR As SqlClient.SqlDataReader

        Dim bInsert As Boolean

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            InitConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            InitConn = True
        End If

        With subCMD
            .Connection = dbConn

            bInsert = True

            ' A record with cop_RECno 0 has never been numbered, so it is inserted. Any other
            ' value is treated as an existing server row and updated by that number, leaving the
            ' row's create fields as they are on the server.
            If Me.cop_RECno = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If

            ' The insert omits cop_RECno, so the server generates it. The two statements that
            ' follow depend on running on the same command and connection right after this insert.
            If bInsert = True Then

                ' insert 
                ' not: online datada rec id = mobile datadaki rec id
                ' değişik olması durumunda mobileRELATIONSHİP üzerinden online datadaki rec_id ye ulaşabiliriz!
                .CommandText = "INSERT INTO CARI_HAREKET_ODEME_VADELERI (cop_RECid_DBCno," & _
                "cop_RECid_RECno,cop_SpecRECno,cop_iptal,cop_fileid,cop_hidden,cop_kilitli, " & _
                "cop_degisti,cop_checksum,cop_create_user,cop_create_date,cop_lastup_user," & _
                "cop_lastup_date,cop_special1, cop_special2,cop_special3,cop_evrak_tip," & _
                "cop_evrakno_seri,cop_evrakno_sira,cop_vade,cop_tutar " & _
                ") VALUES (" & cop_RECid_DBCno & "," & _
                cop_RECid_RECno & "," & cop_SpecRECno & "," & cop_iptal & "," & _
                cop_fileid & "," & cop_hidden & "," & cop_kilitli & ", " & _
                cop_degisti & "," & cop_checksum & "," & glb_User_no & "," & _
                "GETDATE()," & glb_User_no & "," & "GETDATE(),'" & _
                Replace(Trim(cop_special1), "'", " ") & "','" & _
                Replace(Trim(cop_special2), "'", " ") & "','" & _
                Replace(Trim(cop_special3), "'", " ") & "'," & _
                cop_evrak_tip & ",'" & _
                Replace(Trim(cop_evrakno_seri), "'", " ") & "'," & _
                cop_evrakno_sira & "," & _
                SQLDateTime(cop_vade) & ", " & _
                CommaToPoint(cop_tutar) & " )"

                .ExecuteNonQuery()

                ' @@IDENTITY holds the last identity value made in this session. This UPDATE
                ' inserts no row, so the following SELECT still returns the number just generated.
                .CommandText = "UPDATE CARI_HAREKET_ODEME_VADELERI SET cop_RECid_RECno=cop_RECno WHERE cop_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                'insert sırasında Online dataya kayıt edilen kaydın rec id si lokal dbdeki kayıt ile ilişkilendirlmesi için
                .CommandText = "select @@IDENTITY as RECid"
                ' Storing the server's number in cop_RECno means a later upload of this instance
                ' takes the update path, not a second insert.
                subDR = .ExecuteReader
                If subDR.Read Then
                    Me.cop_RECno = subDR("RECid")
                End If
                subDR.Close()
            Else

                ' Update 
                .CommandText = "UPDATE CARI_HAREKET_ODEME_VADELERI SET cop_RECid_DBCno = " & cop_RECid_DBCno & _
                    ",cop_RECid_RECno = " & cop_RECid_RECno & _
                    ",cop_SpecRECno = " & cop_SpecRECno & _
                    ",cop_iptal = " & cop_iptal & _
                    ",cop_fileid = " & cop_fileid & _
                    ",cop_hidden = " & cop_hidden & _
                    ",cop_kilitli = " & cop_kilitli & _
                    ",cop_degisti = " & cop_degisti & _
                    ",cop_checksum = " & cop_checksum & _
                    ",cop_lastup_user = " & glb_User_no & _
                    ",cop_lastup_date = " & "GETDATE()" & _
                    ",cop_special1 = '" & Replace(Trim(cop_special1), "'", " ") & _
                    "',cop_special2 = '" & Replace(Trim(cop_special2), "'", " ") & _
                    "',cop_special3 = '" & Replace(Trim(cop_special3), "'", " ") & _
                    "',cop_evrak_tip = " & cop_evrak_tip & _
                    ",cop_evrakno_seri = '" & Replace(Trim(cop_evrakno_seri), "'", " ") & _
                    "',cop_evrakno_sira = " & cop_evrakno_sira & _
                    ",cop_vade = " & SQLDateTime(cop_vade) & _
                    ",cop_tutar = " & CommaToPoint(cop_tutar) & _
                    " WHERE cop_RECno = " & cop_RECno

                .ExecuteNonQuery()

            End If


        End With


        ' This is reached only on success, and it closes the connection only if this call opened
        ' it.
        If InitConn = False Then
            StopDBConn()
        End If


        UploadToServer = True

        Exit Function

' The error handler.
ErrorUploadToServer:

        UploadToServer = False

        If Not subDR Is Nothing AndAlso Not subDR.IsClosed Then subDR.Close()
        If InitConn = False Then
            StopDBConn()
        End If

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Copies server rows into the local table. With bOnlyModified False, the local table is
    ''' emptied first and every row matching sFilter is downloaded. With True, only rows changed at
    ''' or after the newest local cop_lastup_date are fetched and merged by key. It returns True
    ''' even when the user cancels partway.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim InitConn As Boolean

        Dim subCMD As New SqlClient.SqlCommand
        Dim subDR As SqlClient.SqlDataReader

        Dim subCMD_local As New SqlServerCe.SqlCeCommand
        Dim subDR_local As SqlServerCe.SqlCeDataReader

        Dim subCMD_del As New SqlServerCe.SqlCeCommand

        Dim bInsert As Boolean

        ' The original filter is saved so the Finally block can undo the date condition added
        ' below. Without this, each incremental run would stack another condition onto the next
        ' one.
        Dim sFilterOrg As String = sFilter

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            InitConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            InitConn = True
        End If

        ' A full download deletes all local rows, including any that were never uploaded.
        If bOnlyModified = False Then
            subCMD_del.Connection = dbConnCE
            subCMD_del.CommandText = "DELETE FROM CARI_HAREKET_ODEME_VADELERI"
            subCMD_del.ExecuteNonQuery()
            subCMD_del.Dispose()

        Else

            subCMD_local.Connection = dbConnCE
            subCMD_local.CommandText = "SELECT MAX(cop_lastup_date) as MAX_EditDate FROM CARI_HAREKET_ODEME_VADELERI WHERE 1=1 " & sFilter
            subDR_local = subCMD_local.ExecuteReader
            If subDR_local.Read Then
                If Not IsDBNull(subDR_local("MAX_EditDate")) Then
                    ' Incremental example: if the newest local cop_lastup_date is D, the server
                    ' query gains " AND cop_lastup_date>=" plus SQLDateTime(D). Because the test
                    ' is >=, rows stamped exactly D are fetched again and updated in place. On an
                    ' empty local table MAX is NULL, no condition is added, and all matching rows
                    ' are fetched.
                    sFilter = sFilter & " AND cop_lastup_date>=" & SQLDateTime(subDR_local("MAX_EditDate")) & " "
                End If
            End If
            subDR_local.Close()
            subDR_local.Dispose()
            subCMD_local.Dispose()
        End If

        Try
        With subCMD
            .Connection = dbConn

            ' The count fills glb_ProsesMaxRecord before the loop starts, and
            ' glb_ProsesActiveRecord counts the rows processed, so progress can be shown as a
            ' ratio.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_HAREKET_ODEME_VADELERI WHERE 1=1 " & sFilter

            subDR = .ExecuteReader

            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If subDR.Read Then
                glb_ProsesMaxRecord = IfDBNull(subDR("ToplamKayit"), 0)
            End If
            subDR.Close()

            .CommandText = "SELECT cop_RECno, cop_RECid_DBCno," & _
                "cop_RECid_RECno,cop_SpecRECno,cop_iptal,cop_fileid,cop_hidden,cop_kilitli, " & _
                "cop_degisti,cop_checksum,cop_create_user,cop_create_date,cop_lastup_user," & _
                "cop_lastup_date,cop_special1, cop_special2,cop_special3,cop_evrak_tip," & _
                "cop_evrakno_seri,cop_evrakno_sira,cop_vade,cop_tutar " & _
                " FROM CARI_HAREKET_ODEME_VADELERI " & _
                " WHERE 1=1 " & sFilter

            ' Rows arrive oldest change first. If the loop is cancelled, the rows already stored
            ' are the oldest ones, and the next incremental run picks up from the newest stored
            ' date.
            .CommandText = .CommandText & " " & _
                " ORDER BY cop_lastup_date,cop_RECno "

            subDR = .ExecuteReader

            ' Each row overwrites the instance fields. Columns that are NULL on the server get the
            ' same defaults the constructor uses.
            Do While subDR.Read

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                Me.cop_RECno = IfDBNull(subDR("cop_RECno"), 0)
                Me.cop_RECid_DBCno = IfDBNull(subDR("cop_RECid_DBCno"), 0)
                Me.cop_RECid_RECno = IfDBNull(subDR("cop_RECid_RECno"), 0)
                Me.cop_SpecRECno = IfDBNull(subDR("cop_SpecRECno"), 0)
                Me.cop_iptal = IfDBNull(subDR("cop_iptal"), 0)
                Me.cop_fileid = IfDBNull(subDR("cop_fileid"), 0)
                Me.cop_hidden = IfDBNull(subDR("cop_hidden"), 0)
                Me.cop_kilitli = IfDBNull(subDR("cop_kilitli"), 0)
                Me.cop_degisti = IfDBNull(subDR("cop_degisti"), 0)
                Me.cop_checksum = IfDBNull(subDR("cop_checksum"), 0)
                Me.cop_create_user = IfDBNull(subDR("cop_create_user"), 0)
                Me.cop_create_date = IfDBNull(subDR("cop_create_date"), DateSerial(1900, 1, 1))
                Me.cop_lastup_user = IfDBNull(subDR("cop_lastup_user"), 0)
                Me.cop_lastup_date = IfDBNull(subDR("cop_lastup_date"), DateSerial(1900, 1, 1))
                Me.cop_special1 = IfDBNull(subDR("cop_special1"), "")
                Me.cop_special2 = IfDBNull(subDR("cop_special2"), "")
                Me.cop_special3 = IfDBNull(subDR("cop_special3"), "")
                Me.cop_evrak_tip = IfDBNull(subDR("cop_evrak_tip"), 0)
                Me.cop_evrakno_seri = IfDBNull(subDR("cop_evrakno_seri"), "")
                Me.cop_evrakno_sira = IfDBNull(subDR("cop_evrakno_sira"), 0)
                Me.cop_vade = IfDBNull(subDR("cop_vade"), DateSerial(1900, 1, 1))
                Me.cop_tutar = IfDBNull(subDR("cop_tutar"), 0)

                ' An empty filter is only possible on a full download, where the table was just
                ' emptied, so plain inserts cannot meet existing rows. Any filter, whether from
                ' the caller or the date condition, routes the row through a lookup by cop_RECno
                ' first.
                If sFilter = "" Then
                    ' not only modified records : insert all
                    Insert_Local()
                Else
                    ' If any local row has this cop_RECno, Update_Local overwrites all such rows.
                    ' Otherwise Insert_Local adds the row under the server's number.
                    bInsert = True

                    'kontrol
                    ' yapılmak istenen insert/update ile ilgili kayıt local tabloda var mı?

                    subCMD_local = New SqlServerCe.SqlCeCommand

                    With subCMD_local
                        .Connection = dbConnCE

                        .CommandText = "SELECT cop_RECno FROM CARI_HAREKET_ODEME_VADELERI WHERE cop_RECno=" & Me.cop_RECno

                        subDR_local = .ExecuteReader

                        ' local kayıt yoksa insert
                        If subDR_local.Read Then
                            ' kayıt var update
                            bInsert = False
                        End If

                        subDR_local.Close()

                        subDR_local.Dispose()

                        .Dispose()

                    End With

                    If bInsert = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If

                ' Lets the UI process events during a long loop, which is how glb_ProsesCanceled
                ' can be set while the download is running.
                Application.DoEvents()

                If glb_ProsesCanceled = True Then
                    Exit Do
                End If

            Loop

            subDR.Close()

        End With

        Download_All_FromServer = True

        Finally
            If Not subDR Is Nothing AndAlso Not subDR.IsClosed Then subDR.Close()
            ' This runs on success, cancel or exception: it closes the server reader, restores the
            ' caller's filter, and closes the server connection if this call opened it.
            sFilter = sFilterOrg

        If InitConn = False Then
            StopDBConn()
        End If
        End Try

    End Function

    ''' <summary>
    ''' The table is dropped only after INFORMATION_SCHEMA shows it exists, so calling this on a
    ''' missing table does nothing. It returns without action when the local connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim subCMD As New SqlServerCe.SqlCeCommand
        Dim subDR As SqlServerCe.SqlCeDataReader

        Dim bTableExist As Boolean

        bTableExist = False

        With subCMD
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HAREKET_ODEME_VADELERI'"

            subDR = .ExecuteReader

            If subDR.Read Then
                bTableExist = True
            End If

            subDR.Close()

            subDR.Dispose()

            .Dispose()

        End With

        If bTableExist = True Then

            subCMD = New SqlServerCe.SqlCeCommand

            With subCMD
                .Connection = dbConnCE

                .CommandText = "DROP TABLE CARI_HAREKET_ODEME_VADELERI"

                .ExecuteNonQuery()

                .Dispose()

            End With

        End If

    End Sub

    ''' <summary>
    ''' Resets the fields to their defaults, using 1900-01-01 for the dates, then creates the local
    ''' table if it is missing. If the local connection is closed, the constructor still finishes
    ''' but skips the table check.
    ''' </summary>
    Public Sub New()
        Dim subCMD As New SqlServerCe.SqlCeCommand
        Dim subDR As SqlServerCe.SqlCeDataReader

        Dim bTableExist As Boolean

        Me.cop_RECno = 0
        Me.cop_RECid_DBCno = 0
        Me.cop_RECid_RECno = 0
        Me.cop_SpecRECno = 0
        Me.cop_iptal = 0
        Me.cop_fileid = 0
        Me.cop_hidden = 0
        Me.cop_kilitli = 0
        Me.cop_degisti = 0
        Me.cop_checksum = 0
        Me.cop_create_user = 0
        Me.cop_create_date = DateSerial(1900, 1, 1)
        Me.cop_lastup_user = 0
        Me.cop_lastup_date = DateSerial(1900, 1, 1)
        Me.cop_special1 = ""
        Me.cop_special2 = ""
        Me.cop_special3 = ""
        Me.cop_evrak_tip = 0
        Me.cop_evrakno_seri = ""
        Me.cop_evrakno_sira = 0
        Me.cop_vade = DateSerial(1900, 1, 1)
        Me.cop_tutar = 0
        sFilter = ""

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        bTableExist = False

        With subCMD
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HAREKET_ODEME_VADELERI'"

            subDR = .ExecuteReader

            If subDR.Read Then
                bTableExist = True
            End If

            subDR.Close()

            subDR.Dispose()

            .Dispose()

        End With

        If bTableExist = False Then
            CreateTable_Local()
        End If

    End Sub

End Class
