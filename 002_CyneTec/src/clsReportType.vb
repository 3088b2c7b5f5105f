' Maps one report type record between this object and the tbReportType table, in both a local SQL
' Server Compact database (dbConnCE) and a remote SQL Server database (dbConn). The public fields
' are the only record buffer. Constructing the object creates the local table if it is missing.
' The *_Local methods read and write local rows keyed by nReportTypeID, while Select_Online,
' UploadToServer and Download_All_FromServer move data to or from the server. The remote
' connection is opened on demand through StartDBConn and closed again by the same method only if
' it was closed beforehand. Download_All_FromServer loads each server row into these fields and
' then calls Insert_Local or Update_Local, so afterwards the object holds the last row read.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports CyneTec.modMain
Imports CyneTec.modUtility
Imports CyneTec.modDefinitions


Public Class clsReportType

''' <summary>
''' Application-level key, separate from the local MID identity column; 0 means no key yet, which
''' makes Insert_Local compute one and makes UploadToServer insert instead of update.
''' </summary>
Public nReportTypeID As Long = 0
Public bDeleted As Long = 0
''' <summary>
''' 1900-01-01 is both the starting value here and what the select methods store when the column is
''' DBNull.
''' </summary>
Public dteCreateDate As Date = DateSerial(1900, 1, 1)
Public nCreateUser As Long = 0
Public dteEditDate As Date = DateSerial(1900, 1, 1)
Public nEditUser As Long = 0
Public sReportType As String = ""
Public nModulNo As Long = 0
Public bPasif As Long = 0
''' <summary>
''' Stored only in the local table; no server query in this class reads or writes it.
''' </summary>
Public bTransfer As Long
''' <summary>
''' SQL fragment appended after WHERE 1=1 in Download_All_FromServer, so it must be empty or begin
''' with AND; a non-empty value also switches that download from plain inserts to insert-or-update
''' per row.
''' </summary>
Public sFilter As String
        ''' <summary>
        ''' Creates the local table with MID as an identity primary key; nReportTypeID has no unique
        ''' constraint, so keys stay distinct only through how Insert_Local and
        ''' Download_All_FromServer assign and check them. New calls this only after the schema
        ''' query finds no such table, since CREATE TABLE on an existing table raises an error.
        ''' </summary>
        Public Function CreateTable_Local()
        Dim cmd As New SqlCeCommand


        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbReportType" & _
                           "(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                           "nReportTypeID INT DEFAULT 0  ," & _
                           "bDeleted INT DEFAULT 0 ," & _
                           "dteCreateDate DATETIME DEFAULT 0 ," & _
                           "nCreateUser INT DEFAULT 0 ," & _
                           "dteEditDate DATETIME DEFAULT 0 ," & _
                           "nEditUser INT DEFAULT 0 ," & _
                           "sReportType nVARCHAR(50)  DEFAULT ''," & _
                           "nModulNo INT DEFAULT 0  ," & _
                           "bPasif INT DEFAULT 0 ," & _
                           "bTransfer INT DEFAULT 0)"

            .ExecuteNonQuery()
            .Dispose()
        End With


    End Function

    Public Function Insert_Local()

        Dim cmd As New SqlCeCommand
        Dim cmdMax As New SqlCeCommand
        Dim drd As SqlCeDataReader

        ' A zero key is replaced by the local maximum plus one, and the new key is written back to
        ' nReportTypeID: with keys 3 and 7 present the row gets 8, while on an empty table MAX
        ' returns NULL, the key stays 0 and becomes 1.
        If Me.nReportTypeID = 0 Then
            cmdMax.Connection = dbConnCE
            cmdMax.CommandText = "SELECT MAX(nReportTypeID) as MAXID FROM tbReportType WHERE 1=1 "

            drd = cmdMax.ExecuteReader

            If drd.Read() Then
                If Not IsDBNull(drd.Item("MAXID")) Then
                    Me.nReportTypeID = drd.Item("MAXID")
                End If
            End If
            drd.Close()
            drd.Dispose()
            cmdMax.Dispose()
            Me.nReportTypeID = Me.nReportTypeID + 1
        End If

        With cmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbReportType (nReportTypeID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,sReportType,nModulNo, " & _
                           "bPasif,bTransfer) VALUES (" & Me.nReportTypeID & ", " & _
                           Me.bDeleted & "," & _
                           SQLDateTime(Me.dteCreateDate) & "," & _
                           Me.nCreateUser & "," & _
                           SQLDateTime(Me.dteEditDate) & "," & _
                           Me.nEditUser & ",@sReportType," & _
                           Me.nModulNo & ", " & _
                           Me.bPasif & "," & _
                           Me.bTransfer & ")"
            ' Only the name goes through a parameter; it is trimmed and every single quote becomes
            ' a space, so " A'B " is stored as "A B".
            .Parameters.Add(New SqlCeParameter("@sReportType", Replace(Trim(Me.sReportType), "'", " ") & ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
        Exit Function

    End Function

    Public Function Update_Local()
        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' Matches every local row with this nReportTypeID and sets the key to its own value,
            ' so the key itself cannot be changed through this method.
            .CommandText = "UPDATE tbReportType SET " & _
                            "nReportTypeID = " & Me.nReportTypeID & "," & _
                           "bDeleted = " & Me.bDeleted & "," & _
                           "dteCreateDate = " & SQLDateTime(Me.dteCreateDate) & "," & _
                           "nCreateUser = " & Me.nCreateUser & "," & _
                           "dteEditDate = " & SQLDateTime(Me.dteEditDate) & "," & _
                           "nEditUser = " & Me.nEditUser & "," & _
                           "sReportType = @sReportType," & _
                           "nModulNo = " & Me.nModulNo & "," & _
                           "bPasif = " & Me.bPasif & " ," & _
                           "bTransfer = " & Me.bTransfer & " WHERE nReportTypeID = " & Me.nReportTypeID
            .Parameters.Add(New SqlCeParameter("@sReportType", Replace(Trim(Me.sReportType), "'", " ") & ""))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()

        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' Removes every local row carrying this key, not just one row, because nReportTypeID
            ' is not unique in the table.
            .CommandText = "DELETE FROM tbReportType WHERE nReportTypeID = " & Me.nReportTypeID
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    Public Function Select_Local() As Boolean

        Dim cmd As New SqlCeCommand
        Dim drd As SqlCeDataReader

        Select_Local = False


        ' False is returned only when the local connection is closed; a missing row still yields
        ' True and leaves the fields as they were.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbReportType WHERE nReportTypeID = " & Me.nReportTypeID
            drd = .ExecuteReader
            If drd.Read Then
                Me.nReportTypeID = IfDBNull(drd.Item("nReportTypeID"), 0)
                Me.bDeleted = IfDBNull(drd.Item("bDeleted"), 0)
                Me.dteCreateDate = IfDBNull(drd.Item("dteCreateDate"), DateSerial(1900, 1, 1))
                Me.nCreateUser = IfDBNull(drd.Item("nCreateUser"), 0)
                Me.dteEditDate = IfDBNull(drd.Item("dteEditDate"), DateSerial(1900, 1, 1))
                Me.nEditUser = IfDBNull(drd.Item("nEditUser"), 0)
                Me.sReportType = IfDBNull(drd.Item("sReportType"), "")
                Me.nModulNo = IfDBNull(drd.Item("nModulNo"), 0)
                Me.bPasif = IfDBNull(drd.Item("bPasif"), 0)
                Me.bTransfer = drd.Item("bTransfer")
            End If
            drd.Close()
            drd.Dispose()
            .Dispose()
        End With

        Select_Local = True

    End Function

    Public Function Select_Online() As Boolean

        Dim cmd As New SqlCommand
        Dim drd As SqlDataReader

        Dim bInternalDBOpened As Boolean

        Select_Online = False
        ' dbConn is opened here only if it is closed, and bInternalDBOpened records that it was
        ' already open, so StopDBConn runs only for a connection this method opened.
        If dbConn.State <> ConnectionState.Open Then
            bInternalDBOpened = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bInternalDBOpened = True
        End If

        With cmd
            .Connection = dbConn
            ' The server query lists only the shared columns, so bTransfer is not read and keeps
            ' its current value.
            .CommandText = "SELECT nReportTypeID, " & _
                        "bDeleted," & _
                        "dteCreateDate," & _
                        "nCreateUser," & _
                        "dteEditDate," & _
                        "nEditUser," & _
                        "sReportType," & _
                        "nModulNo, " & _
                        "bPasif " & _
                        "FROM tbReportType " & _
                        "WHERE nReportTypeID = " & Me.nReportTypeID
            drd = .ExecuteReader
            If drd.Read Then
                Me.nReportTypeID = IfDBNull(drd.Item("nReportTypeID"), 0)
                Me.bDeleted = IfDBNull(drd.Item("bDeleted"), 0)
                Me.dteCreateDate = IfDBNull(drd.Item("dteCreateDate"), DateSerial(1900, 1, 1))
                Me.nCreateUser = IfDBNull(drd.Item("nCreateUser"), 0)
                Me.dteEditDate = IfDBNull(drd.Item("dteEditDate"), DateSerial(1900, 1, 1))
                Me.nEditUser = IfDBNull(drd.Item("nEditUser"), 0)
                Me.sReportType = IfDBNull(drd.Item("sReportType"), "")
                Me.nModulNo = IfDBNull(drd.Item("nModulNo"), 0)
                Me.bPasif = IfDBNull(drd.Item("bPasif"), 0)


            End If
            drd.Close()

            ' True means the query ran, whether or not a row matched.
            Select_Online = True

            If bInternalDBOpened = False Then StopDBConn()

        End With
    End Function

    Public Function UploadToServer() As Boolean

        Dim bInternalDBOpened As Boolean
        ' Any runtime error from here on jumps to Err_Renamed, which returns False, closes an open
        ' reader, stops a connection this method opened and shows the error number and
        ' description.
        On Error GoTo Err_Renamed
        Dim bInsert As Boolean

        Dim cmd As New SqlCommand
        Dim drd As SqlDataReader

        UploadToServer = False

        ' The local connection must be open even though this method writes only to the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bInternalDBOpened = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If

        Else
            bInternalDBOpened = True
        End If

        cmd.Connection = dbConn

        ' A zero key means the record has never reached the server, so it is inserted; any other
        ' key updates the server row with that key.
        bInsert = True
        If Me.nReportTypeID = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If

        If bInsert = True Then
            With cmd
                ' nReportTypeID is left out so the server generates it, and bTransfer is not sent.
                .CommandText = "INSERT INTO tbReportType (bDeleted," & _
                               "dteCreateDate," & _
                               "nCreateUser," & _
                               "dteEditDate," & _
                               "nEditUser," & _
                               "sReportType," & _
                               "nModulNo, " & _
                               "bPasif) VALUES (" & _
                               Me.bDeleted & "," & _
                               SQLDateTime(Me.dteCreateDate) & "," & _
                               Me.nCreateUser & "," & _
                               SQLDateTime(Me.dteEditDate) & "," & _
                               Me.nEditUser & ",@sReportType," & _
                               Me.nModulNo & "," & _
                               Me.bPasif & " )"
                .Parameters.Add(New SqlParameter("@sReportType", Replace(Trim(Me.sReportType), "'", " ") & ""))
                .ExecuteNonQuery()
                ' Cleared so that the following identity query runs on the same command without
                ' the leftover parameter.
                .Parameters.Clear()

            End With
            With cmd

                ' On the same connection @@IDENTITY returns the key generated by the insert just
                ' made. That key becomes this object's nReportTypeID, so later calls update the
                ' row instead of inserting it again.
                .CommandText = "select @@IDENTITY as RECid"

                drd = .ExecuteReader()
                If drd.Read Then
                    Me.nReportTypeID = drd.Item("RECid")
                End If
                drd.Close()
            End With
        Else
            With cmd
                .CommandText = "UPDATE tbReportType SET " & _
                               "bDeleted = " & Me.bDeleted & "," & _
                               "dteCreateDate = " & SQLDateTime(Me.dteCreateDate) & "," & _
                               "nCreateUser = " & Me.nCreateUser & "," & _
                               "dteEditDate = " & SQLDateTime(Me.dteEditDate) & "," & _
                               "nEditUser = " & Me.nEditUser & "," & _
                               "sReportType = @sReportType," & _
                               "nModulNo = " & Me.nModulNo & "," & _
                               "bPasif = " & Me.bPasif & " WHERE nReportTypeID = " & Me.nReportTypeID
                .Parameters.Add(New SqlParameter("@sReportType", Replace(Trim(Me.sReportType), "'", " ") & ""))
                .ExecuteNonQuery()

            End With
        End If

        If bInternalDBOpened = False Then StopDBConn()


        ' Returning here keeps the success path from falling into the error handler below.
        Return True
Err_Renamed:
        UploadToServer = False
        If drd IsNot Nothing AndAlso Not drd.IsClosed Then drd.Close()
        If bInternalDBOpened = False AndAlso cmd.Connection IsNot Nothing Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim cmdOnline As New SqlCommand
        Dim drd As SqlDataReader

        Dim bInternalDBOpened As Boolean

        Dim cmdLocal As New SqlCeCommand
        Dim cmdRead As New SqlCeCommand
        Dim drdLocal As SqlCeDataReader

        Dim bInsert As Boolean

        Download_All_FromServer = False
        ' The caller's filter is saved because the incremental branch below appends to sFilter; it
        ' is restored after the loop.
        Dim sBaseFilter As String = Me.sFilter

        If dbConn.State <> ConnectionState.Open Then
            bInternalDBOpened = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bInternalDBOpened = True
        End If

        ' Full mode empties the local table before downloading. Incremental mode keeps local rows
        ' and narrows the download to rows edited at or after the newest local dteEditDate, so the
        ' newest local row itself is fetched again and updated.
        If bOnlyModified = False Then
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbReportType"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EditDate " & _
                               "FROM tbReportType WHERE 1=1 " & sFilter
                drdLocal = .ExecuteReader

                If drdLocal.Read() Then
                    If Not IsDBNull(drdLocal.Item("MAX_EditDate")) Then
                        ' The edit-date condition is appended to sFilter for this run and also
                        ' narrows both server queries below; the caller's sFilter is restored at
                        ' the end. A caller may preset sFilter with extra conditions starting with AND.
                        Me.sFilter = Me.sFilter & " AND dteEditDate>=" & SQLDateTime(drdLocal.Item("MAX_EditDate")) & " "
                    End If
                End If

                drdLocal.Close()
                drdLocal.Dispose()
                .Dispose()
            End With

        End If

        With cmdOnline
            .Connection = dbConn

            .CommandText = "SELECT COUNT(*) ToplamKayit FROM tbReportType WHERE 1=1 " & _
             sFilter

            drd = .ExecuteReader
            ' Shared progress counters: glb_ProsesMaxRecord receives the total of matching server
            ' rows and glb_ProsesActiveRecord counts rows processed so far.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If drd.Read Then
                glb_ProsesMaxRecord = IfDBNull(drd.Item("ToplamKayit"), 0)
            End If
            drd.Close()

            ' sFilter already holds any edit-date condition added above, so the count and this
            ' query select the same rows, ordered by key.
            .CommandText = "SELECT nReportTypeID, " & _
                        "bDeleted," & _
                        "dteCreateDate," & _
                        "nCreateUser," & _
                        "dteEditDate," & _
                        "nEditUser," & _
                        "sReportType," & _
                        "nModulNo, " & _
                        "bPasif " & _
                        "FROM tbReportType  WHERE 1=1 " & sFilter & _
                        "  ORDER BY nReportTypeID "

            drd = .ExecuteReader
            While drd.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                Me.nReportTypeID = IfDBNull(drd.Item("nReportTypeID"), 0)
                Me.bDeleted = IfDBNull(drd.Item("bDeleted"), 0)
                Me.dteCreateDate = IfDBNull(drd.Item("dteCreateDate"), DateSerial(1900, 1, 1))
                Me.nCreateUser = IfDBNull(drd.Item("nCreateUser"), 0)
                Me.dteEditDate = IfDBNull(drd.Item("dteEditDate"), DateSerial(1900, 1, 1))
                Me.nEditUser = IfDBNull(drd.Item("nEditUser"), 0)
                Me.sReportType = IfDBNull(drd.Item("sReportType"), "")
                Me.nModulNo = IfDBNull(drd.Item("nModulNo"), 0)
                Me.bPasif = IfDBNull(drd.Item("bPasif"), 0)


                ' With an empty filter rows are inserted without checking for an existing key, as
                ' fits the table emptied in full mode. With any filter each key is first looked up
                ' locally and an existing row is updated instead.
                If Me.sFilter = "" Then
                    Me.Insert_Local()
                Else
                    '----> tbReportType tablosunda varsa update yoksa insert yap
                    bInsert = True

                    cmdRead = New SqlCeCommand     'Yeniden yarat,babalık önemli
                    cmdRead.Connection = dbConnCE
                    cmdRead.CommandText = "SELECT nReportTypeID FROM tbReportType WHERE nReportTypeID=" & Me.nReportTypeID
                    drdLocal = cmdRead.ExecuteReader
                    If drdLocal.Read Then
                        bInsert = False
                    End If
                    drdLocal.Close()
                    drdLocal.Dispose()
                    cmdRead.Dispose()

                    If bInsert = True Then
                        Me.Insert_Local()
                    Else
                        Me.Update_Local()
                    End If
                    '--------------------------
                End If

                ' DoEvents lets the UI process events during the loop, which is how
                ' glb_ProsesCanceled can become True; cancelling stops the loop, but the method
                ' still returns True.
                Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit While
                End If
            End While
            drd.Close()
            Me.sFilter = sBaseFilter

            Download_All_FromServer = True
            '-------------
            If bInternalDBOpened = False Then StopDBConn()
        End With
    End Function

    ''' <summary>
    ''' Drops the local table only if the schema query finds it, and does nothing while the local
    ''' connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmd As New SqlCeCommand
        Dim drd As SqlCeDataReader
        Dim bExist As Boolean

        bExist = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbReportType'"
            drd = .ExecuteReader

            If drd.Read Then
                bExist = True
            End If
            drd.Close()
            drd.Dispose()
            .Dispose()
        End With
        If bExist = True Then
            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbReportType"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If


    End Sub

    Public Sub New()
        ' Set before the connection check so it is empty even when the constructor exits early;
        ' when the connection is open, a missing local table is created below.
        sFilter = ""

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmd As New SqlCeCommand
        Dim drd As SqlCeDataReader
        Dim bExist As Boolean

        bExist = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbReportType'"
            drd = .ExecuteReader

            If drd.Read Then
                bExist = True
            End If
            drd.Close()
            drd.Dispose()
            .Dispose()
        End With

        If bExist = False Then CreateTable_Local()

    End Sub

End Class
