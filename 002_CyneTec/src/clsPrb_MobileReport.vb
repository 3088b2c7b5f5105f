Option Strict Off
Option Explicit On

''' <summary>
''' Holds one row of tbPrb_MobileReport in public fields and moves it between the local SQL Server
''' CE table on dbConnCE and the server table on dbConn. Every method reads or writes these fields,
''' so after a select or a download they hold the row just loaded.
''' </summary>
Public Class clsPrb_MobileReport

    ''' <summary>
    ''' This is the server-side key. Local rows are matched on this value, not on the local MID
    ''' identity column, and 0 means no ID has been assigned yet.
    ''' </summary>
    Public nPrb_MobileReportID As Long
    Public bDeleted As Long
    Public dteCreateDate As Date
    Public nCreateUser As Long
    Public dteEditDate As Date
    Public nEditUser As Long
    Public nFirmaID As Long
    Public nPrb_MobileReportTypeID As Long
    Public sName As String
    Public sDesc As String
    Public bPasif As Long
    ''' <summary>
    ''' This is written only to the local table; none of the server queries read or send it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Download_All_FromServer appends this text right after "WHERE 1=1 ", so it must be empty or
    ''' start with a joiner such as " AND ...". Neither table has a column for it.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' New calls this only after INFORMATION_SCHEMA shows the table is missing, because running it
    ''' against an existing table makes ExecuteNonQuery fail.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal

            .Connection = dbConnCE
            ' This column list must stay in step with Insert_Local, Update_Local and Select_Local.
            ' MID exists only in the local table.
            .CommandText = "CREATE TABLE tbPrb_MobileReport(MID INT IDENTITY(1,1) PRIMARY KEY ,nPrb_MobileReportID INT DEFAULT 0  ,bDeleted INT DEFAULT 0 ,dteCreateDate DATETIME DEFAULT 0 ,nCreateUser INT DEFAULT 0 ,dteEditDate DATETIME DEFAULT 0 ,nEditUser INT DEFAULT 0 ,nFirmaID INT DEFAULT 0 ,nPrb_MobileReportTypeID INT DEFAULT 0  ,sName nVARCHAR(100)  DEFAULT '',sDesc nVARCHAR(200)  DEFAULT '',bPasif INT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()

            Call .Dispose()

        End With

        cmdLocal = Nothing

    End Function

    ''' <summary>
    ''' Writes the fields as a new local row. An ID picked here stays in nPrb_MobileReportID, so the
    ''' caller can read it afterwards.
    ''' </summary>
    Public Function Insert_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim cmdInsertL As New SqlServerCe.SqlCeCommand
        Dim drL As SqlServerCe.SqlCeDataReader

        ' The local ID is the largest stored ID plus one, so a maximum of 41 gives 42. On an empty
        ' table MAX returns NULL, the field stays 0, and the new ID becomes 1.
        If nPrb_MobileReportID = 0 Then
            With cmdInsertL
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(nPrb_MobileReportID) as MAXID FROM tbPrb_MobileReport WHERE 1=1 "
                drL = .ExecuteReader
                If drL.Read = True Then
                    If IsDBNull(drL!MAXID) = False Then
                        nPrb_MobileReportID = drL!MAXID
                    End If
                End If
                drL.Close()
                drL.Dispose()
                Call .Dispose()
            End With
            nPrb_MobileReportID = nPrb_MobileReportID + 1
        End If

        With cmdLocal

            .Connection = dbConnCE
            ' Text is trimmed and each apostrophe becomes a space so the value fits inside a
            ' quoted SQL literal; for example, "O'Neil" is stored as "O Neil".
            .CommandText = "INSERT INTO tbPrb_MobileReport (nPrb_MobileReportID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,nFirmaID,nPrb_MobileReportTypeID, sName,sDesc,bPasif,bTransfer) " & _
                        "VALUES (" & CStr(nPrb_MobileReportID) & ", " & CStr(bDeleted) & "," & SQLDateTime(dteCreateDate) & "," & CStr(nCreateUser) & "," & SQLDateTime(dteEditDate) & "," & CStr(nEditUser) & "," & CStr(nFirmaID) & "," & CStr(nPrb_MobileReportTypeID) & ", '" & Replace(Trim(sName), "'", " ") & "','" & Replace(Trim(sDesc), "'", " ") & "'," & CStr(bPasif) & "," & CStr(bTransfer) & ")"
            .ExecuteNonQuery()

            Call .Dispose()

        End With

        cmdLocal = Nothing

    End Function

    ''' <summary>
    ''' Overwrites every local row whose ID equals the field. If no row matches, nothing is written
    ''' and no row is added.
    ''' </summary>
    Public Function Update_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal

            .Connection = dbConnCE
            .CommandText = "UPDATE tbPrb_MobileReport SET nPrb_MobileReportID = " & CStr(nPrb_MobileReportID) & ",bDeleted = " & CStr(bDeleted) & ",dteCreateDate = " & SQLDateTime(dteCreateDate) & ",nCreateUser = " & CStr(nCreateUser) & ",dteEditDate = " & SQLDateTime(dteEditDate) & ",nEditUser = " & CStr(nEditUser) & ",nFirmaID = " & CStr(nFirmaID) & ",nPrb_MobileReportTypeID = " & CStr(nPrb_MobileReportTypeID) & ",sName = '" & Replace(Trim(sName), "'", " ") & "',sDesc = '" & Replace(Trim(sDesc), "'", " ") & "',bPasif = " & CStr(bPasif) & " ,bTransfer = " & CStr(bTransfer) & " WHERE nPrb_MobileReportID = " & CStr(nPrb_MobileReportID)
            .ExecuteNonQuery()

            Call .Dispose()

        End With

        cmdLocal = Nothing

    End Function

    Public Sub Delete_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal

            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbPrb_MobileReport WHERE nPrb_MobileReportID = " & CStr(nPrb_MobileReportID)
            .ExecuteNonQuery()

            Call .Dispose()

        End With

        cmdLocal = Nothing

    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed. It returns True even when no row
    ''' matches, and in that case the fields keep their previous values.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim drLocal As SqlServerCe.SqlCeDataReader

        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbPrb_MobileReport WHERE nPrb_MobileReportID = " & CStr(nPrb_MobileReportID)
            drLocal = .ExecuteReader()

            If drLocal.Read = True Then
                nPrb_MobileReportID = IfDBNull(drLocal!nPrb_MobileReportID, 0)
                bDeleted = IfDBNull(drLocal!bDeleted, 0)
                dteCreateDate = IfDBNull(drLocal!dteCreateDate, DateSerial(1900, 1, 1))
                nCreateUser = IfDBNull(drLocal!nCreateUser, 0)
                dteEditDate = IfDBNull(drLocal!dteEditDate, DateSerial(1900, 1, 1))
                nEditUser = IfDBNull(drLocal!nEditUser, 0)
                nFirmaID = IfDBNull(drLocal!nFirmaID, 0)
                nPrb_MobileReportTypeID = IfDBNull(drLocal!nPrb_MobileReportTypeID, 0)
                sName = IfDBNull(drLocal!sName, "")
                sDesc = IfDBNull(drLocal!sDesc, "")
                bPasif = IfDBNull(drLocal!bPasif, 0)
                bTransfer = drLocal!bTransfer
            End If

            drLocal.Close()
            drLocal.Dispose()
            .Dispose()

        End With

        cmdLocal = Nothing

        Select_Local = True

    End Function

    ''' <summary>
    ''' Runs the same lookup against the server. It opens the remote connection if needed, and
    ''' bState records whether to close it again at the end.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim cmdOnline As New SqlClient.SqlCommand
        Dim drOnline As SqlClient.SqlDataReader
        Dim bState As Boolean

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bState = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bState = True
        End If

        With cmdOnline
            .Connection = dbConn
            .CommandText = "SELECT nPrb_MobileReportID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,nFirmaID,nPrb_MobileReportTypeID, sName,sDesc,bPasif FROM tbPrb_MobileReport WHERE nPrb_MobileReportID = " & CStr(nPrb_MobileReportID)
            drOnline = .ExecuteReader()

            If drOnline.Read = True Then
                nPrb_MobileReportID = IfDBNull(drOnline!nPrb_MobileReportID, 0)
                bDeleted = IfDBNull(drOnline!bDeleted, 0)
                dteCreateDate = IfDBNull(drOnline!dteCreateDate, DateSerial(1900, 1, 1))
                nCreateUser = IfDBNull(drOnline!nCreateUser, 0)
                dteEditDate = IfDBNull(drOnline!dteEditDate, DateSerial(1900, 1, 1))
                nEditUser = IfDBNull(drOnline!nEditUser, 0)
                nFirmaID = IfDBNull(drOnline!nFirmaID, 0)
                nPrb_MobileReportTypeID = IfDBNull(drOnline!nPrb_MobileReportTypeID, 0)
                sName = IfDBNull(drOnline!sName, "")
                sDesc = IfDBNull(drOnline!sDesc, "")
                bPasif = IfDBNull(drOnline!bPasif, 0)
            End If

            drOnline.Close()
            Select_Online = True

        End With

        If bState = False Then
            StopDBConn()
        End If

Fin:
        Exit Function

    End Function

    ''' <summary>
    ''' Sends the fields to the server: an ID of 0 inserts a row, and any other ID updates the row
    ''' with that ID. The local table is not written here, so a new ID exists only in the field.
    ''' </summary>
    Public Function UploadToServer() As Boolean

        Dim cmdOnline As New SqlClient.SqlCommand
        Dim drOnline As SqlClient.SqlDataReader
        Dim bState As Boolean
        Dim bInsert As Boolean

        On Error GoTo ErrorHandler
        UploadToServer = False
        ' bState starts as True so that an error raised before the remote connection is opened
        ' does not make the handler call StopDBConn.
        bState = True

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bState = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bState = True
        End If

        cmdOnline.Connection = dbConn

        bInsert = True
        If nPrb_MobileReportID = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If

        If bInsert = True Then

            With cmdOnline
                .CommandText = "INSERT INTO tbPrb_MobileReport (bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,nFirmaID,nPrb_MobileReportTypeID, sName,sDesc,bPasif) " & _
                            "VALUES (" & CStr(bDeleted) & "," & SQLDateTime(dteCreateDate) & "," & CStr(nCreateUser) & "," & SQLDateTime(dteEditDate) & "," & CStr(nEditUser) & "," & CStr(nFirmaID) & "," & CStr(nPrb_MobileReportTypeID) & ",'" & Replace(Trim(sName), "'", " ") & "','" & Replace(Trim(sDesc), "'", " ") & "'," & CStr(bPasif) & " )"
                .ExecuteNonQuery()

                ' Reads @@IDENTITY on the same connection right after the insert, and the
                ' server-assigned ID replaces the 0 in the field.
                .CommandText = "select @@IDENTITY as RECid"
                drOnline = .ExecuteReader
                If drOnline.Read = True Then
                    nPrb_MobileReportID = drOnline!RECid
                End If
                drOnline.Close()

            End With

        Else

            With cmdOnline
                ' If no server row has this ID, nothing changes and the method still returns True.
                .CommandText = "UPDATE tbPrb_MobileReport SET bDeleted = " & CStr(bDeleted) & ",dteCreateDate = " & SQLDateTime(dteCreateDate) & ",nCreateUser = " & CStr(nCreateUser) & ",dteEditDate = " & SQLDateTime(dteEditDate) & ",nEditUser = " & CStr(nEditUser) & ",nFirmaID = " & CStr(nFirmaID) & ",nPrb_MobileReportTypeID = " & CStr(nPrb_MobileReportTypeID) & ",sName = '" & Replace(Trim(sName), "'", " ") & "',sDesc = '" & Replace(Trim(sDesc), "'", " ") & "',bPasif = " & CStr(bPasif) & " WHERE nPrb_MobileReportID = " & CStr(nPrb_MobileReportID)
                .ExecuteNonQuery()

            End With

        End If

        If bState = False Then
            StopDBConn()
        End If

        UploadToServer = True

        Exit Function

' Closes the reader if it is open and releases the connection if this call opened it. It then
' shows the error number and text and returns False.
ErrorHandler:
        UploadToServer = False
        If Not drOnline Is Nothing Then
            If Not drOnline.IsClosed Then drOnline.Close()
        End If
        If bState = False Then
            StopDBConn()
        End If
        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
        Exit Function

    End Function

    ''' <summary>
    ''' When bOnlyModified is False, empties the local table and copies every server row that
    ''' matches sFilter. When it is True, keeps local rows, fetches only rows edited since the
    ''' newest local edit, and inserts or updates each one by ID.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim cmdOnline As New SqlClient.SqlCommand
        Dim drOnline As SqlClient.SqlDataReader
        Dim cmdSelectCE As New SqlServerCe.SqlCeCommand
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim drLocal As SqlServerCe.SqlCeDataReader
        Dim bNew As Boolean
        Dim sWhere As String = sFilter
        Dim bState As Boolean

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bState = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bState = True
        End If

        ' Local rows are deleted before anything is fetched, so a failure or a cancel part way
        ' through leaves the table only partly filled.
        If bOnlyModified = False Then
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbPrb_MobileReport"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With cmdSelectCE
                .Connection = dbConnCE
                ' sFilter is applied here as well, so the cut-off date is the newest edit within
                ' the same filtered set.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EditDate FROM tbPrb_MobileReport WHERE 1=1 " & sWhere
                drLocal = .ExecuteReader()

                If drLocal.Read = True Then
                    If IsDBNull(drLocal!MAX_EditDate) = False Then
                        ' Uses >= rather than >, so rows edited at exactly the newest local time
                        ' are fetched again and take the update path. For example, a server row
                        ' edited at 10:00 is re-read when the newest local edit is 10:00. If MAX
                        ' is NULL, no date condition is added.
                        sWhere = sWhere & " AND dteEditDate >=" & SQLDateTime(drLocal!MAX_EditDate) & " "
                    End If
                End If

                drLocal.Close()
                drLocal.Dispose()
                .Dispose()
            End With
        End If

        With cmdOnline
            .Connection = dbConn

            ' The count becomes the progress total in glb_ProsesMaxRecord, and
            ' glb_ProsesActiveRecord counts the rows processed so far.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM tbPrb_MobileReport WHERE 1=1 " & sWhere
            drOnline = .ExecuteReader()

            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If drOnline.Read = True Then
                glb_ProsesMaxRecord = IfDBNull(drOnline!ToplamKayit, 0)
            End If

            drOnline.Close()

            .CommandText = "SELECT nPrb_MobileReportID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,nFirmaID,nPrb_MobileReportTypeID, sName,sDesc,bPasif FROM tbPrb_MobileReport " & " WHERE 1=1 " & sWhere
            .CommandText = .CommandText & " " & " ORDER BY nPrb_MobileReportID "

            drOnline = .ExecuteReader()

            While drOnline.Read = True

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                ' Each server row overwrites the fields before being written locally, so
                ' afterwards the fields hold the last row read. bTransfer is not read here, so
                ' every row is written with the field's current value.
                nPrb_MobileReportID = IfDBNull(drOnline!nPrb_MobileReportID, 0)
                bDeleted = IfDBNull(drOnline!bDeleted, 0)
                dteCreateDate = IfDBNull(drOnline!dteCreateDate, DateSerial(1900, 1, 1))
                nCreateUser = IfDBNull(drOnline!nCreateUser, 0)
                dteEditDate = IfDBNull(drOnline!dteEditDate, DateSerial(1900, 1, 1))
                nEditUser = IfDBNull(drOnline!nEditUser, 0)
                nFirmaID = IfDBNull(drOnline!nFirmaID, 0)
                nPrb_MobileReportTypeID = IfDBNull(drOnline!nPrb_MobileReportTypeID, 0)
                sName = IfDBNull(drOnline!sName, "")
                sDesc = IfDBNull(drOnline!sDesc, "")
                bPasif = IfDBNull(drOnline!bPasif, 0)

                ' When sWhere is empty, rows are inserted without checking for an existing local
                ' ID. Otherwise each ID is looked up locally to decide between insert and update.
                If sWhere = "" Then
                    Call Insert_Local()
                Else
                    bNew = True

                    cmdLocal = New SqlServerCe.SqlCeCommand
                    cmdLocal.Connection = dbConnCE
                    cmdLocal.CommandText = "SELECT nPrb_MobileReportID FROM tbPrb_MobileReport WHERE nPrb_MobileReportID=" & CStr(nPrb_MobileReportID)
                    drLocal = cmdLocal.ExecuteReader()

                    If drLocal.Read = True Then
                        bNew = False
                    End If

                    drLocal.Close()
                    drLocal.Dispose()
                    cmdLocal.Dispose()

                    ' Insert_Local keeps a nonzero server ID and generates a new one only when the
                    ' ID is 0.
                    If bNew = True Then
                        Call Insert_Local()
                    Else
                        Call Update_Local()
                    End If
                End If

                ' Lets pending UI events run once per row, which is how glb_ProsesCanceled can
                ' change while the loop is running.
                Application.DoEvents()

                ' A cancel stops the loop, but the method still closes the reader and the
                ' connection and returns True. Rows already written stay in the table.
                If glb_ProsesCanceled = True Then
                    Exit While
                End If

            End While

            drOnline.Close()

        End With

        If bState = False Then
            StopDBConn()
        End If

        Download_All_FromServer = True

Fin:
        Exit Function

    End Function

    ''' <summary>
    ''' Checks INFORMATION_SCHEMA first so that DROP TABLE runs only when the table exists. The sub
    ''' does nothing while the local connection is closed.
    ''' </summary>
    Public Sub DropTable()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim drLocal As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        bTableExist = False

        With cmdLocal

            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbPrb_MobileReport'"
            drLocal = .ExecuteReader()

            If drLocal.Read = True Then
                bTableExist = True
            End If

            drLocal.Close()
            drLocal.Dispose()
            .Dispose()

        End With

        If bTableExist = True Then
            cmdLocal = New SqlServerCe.SqlCeCommand

            cmdLocal.Connection = dbConnCE
            cmdLocal.CommandText = "DROP TABLE tbPrb_MobileReport"
            cmdLocal.ExecuteNonQuery()

            cmdLocal.Dispose()
            cmdLocal = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Sets default field values, then creates the local table if it is missing, which prepares it
    ''' for the *_Local methods. That check is skipped while the local connection is closed.
    ''' </summary>
    Public Sub New()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim drLocal As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean

        Me.nPrb_MobileReportID = 0
        Me.bDeleted = 0
        ' This is the same placeholder date that the select and download methods use for NULL
        ' dates.
        Me.dteCreateDate = DateSerial(1900, 1, 1)
        Me.nCreateUser = 0
        Me.dteEditDate = DateSerial(1900, 1, 1)
        Me.nEditUser = 0
        Me.nFirmaID = 0
        Me.nPrb_MobileReportTypeID = 0
        Me.sName = ""
        Me.sDesc = ""
        Me.bPasif = 0
        Me.sFilter = ""

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        bTableExist = False

        With cmdLocal

            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbPrb_MobileReport'"
            drLocal = .ExecuteReader()

            If drLocal.Read = True Then
                bTableExist = True
            End If

            drLocal.Close()
            drLocal.Dispose()
            .Dispose()

        End With

        If bTableExist = False Then
            Call CreateTable_Local()
        End If

    End Sub

End Class
