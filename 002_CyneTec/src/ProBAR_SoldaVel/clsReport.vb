Imports CyneTec
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Namespace Global.ProBAR_SoldaVel
''' <summary>
''' Holds one report record in public fields and moves it between a local SQL Server Compact table
''' named tbReport and a table of the same name on a remote SQL Server. The constructor creates the
''' local table when the local connection is open and the table is missing, so the _Local methods
''' can assume it exists. Select and download methods fill the fields from a row, and insert, update
''' and upload methods write the fields out, so callers must set the fields (nReportID above all)
''' before calling. The remote methods open the server connection when it is closed and close it
''' again only if they opened it. sFilter narrows which rows Download_All_FromServer reads on both
''' sides.
''' </summary>
Public Class clsReport
    ''' <summary>
    ''' Key that matches a local row to a server row. Zero means no key yet: Insert_Local then picks
    ''' the next local number, and UploadToServer inserts the row so the server assigns the key.
    ''' </summary>
    Public nReportID As Long = 0
    ''' <summary>
    ''' This and the other b-prefixed Long fields are stored in INT columns, and the code uses them
    ''' as 0/1 flags.
    ''' </summary>
    Public bDeleted As Long = 0
    ''' <summary>
    ''' The 1/1/1900 default is the same value that Select_Local, Select_Online and
    ''' Download_All_FromServer fall back to when a date column is NULL.
    ''' </summary>
    Public dteCreateDate As Date = #1/1/1900#
    Public nCreateUser As Long = 0
    Public dteEditDate As Date = #1/1/1900#
    Public nEditUser As Long = 0
    Public nFirmaID As Long = 0
    Public nReportTypeID As Long = 0
    Public sName As String = ""
    Public sDesc As String = ""
    Public nDataSize As Long = 0
    Public bHasQuery As Long = 0
    Public bPasif As Long = 0
    ''' <summary>
    ''' Has no initializer, so it starts at 0. Only the local methods read or write it. The server
    ''' queries never include it, so a downloaded row keeps whatever value the object held before.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Appended right after "WHERE 1=1 ", so it must be empty or begin with a condition such as "
    ''' AND ...". Download_All_FromServer runs the same text against both the local and the server
    ''' table.
    ''' </summary>
    Public sFilter As String = ""

    Public Function CreateTable_Local()
        Dim cmdComm As New SqlCeCommand

        With cmdComm
            .Connection = dbConnCE
            ' MID is a local-only identity key. nReportID has no unique constraint, so the code
            ' that writes rows is what keeps it to one per row.
            .CommandText = "CREATE TABLE tbReport(" & _
            "MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",nReportID INT DEFAULT 0  " & _
            ",bDeleted INT DEFAULT 0 " & _
            ",dteCreateDate DATETIME DEFAULT 0 " & _
            ",nCreateUser INT DEFAULT 0 " & _
            ",dteEditDate DATETIME DEFAULT 0 " & _
            ",nEditUser INT DEFAULT 0 " & _
            ",nFirmaID INT DEFAULT 0 " & _
            ",nReportTypeID INT DEFAULT 0  " & _
            ",sName nVARCHAR(100)  DEFAULT ''" & _
            ",sDesc nVARCHAR(200)  DEFAULT ''" & _
            ",nDataSize INT DEFAULT 0 " & _
            ",bHasQuery INT DEFAULT 0 " & _
            ",bPasif INT DEFAULT 0 " & _
            ",bTransfer INT DEFAULT 0)"

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Function Insert_Local()
        Dim cmdComm As New SqlCeCommand
        Dim cmdMaax As New SqlCeCommand
        Dim rsRead As SqlCeDataReader

        ' Example: if the largest local nReportID is 41, the new row gets 42. On an empty table
        ' MAX returns NULL, nReportID stays 0, and the new row gets 1. A nonzero key, such as one
        ' copied from the server during a download, is used unchanged.
        If nReportID = 0 Then
            With cmdMaax
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(nReportID) as MAXID FROM tbReport WHERE 1=1 "
                rsRead = .ExecuteReader

                If rsRead.Read() = True Then
                    If Not IsDBNull(rsRead!MAXID) Then
                        nReportID = rsRead!MAXID
                    End If
                End If

                rsRead.Close()
                rsRead.Dispose()
                .Dispose()


                nReportID = nReportID + 1
            End With
        End If

        With cmdComm
            .Connection = dbConnCE
            ' Each text field is trimmed and each single quote is replaced by a space, so
            ' "O'Brien" is stored as "O Brien". The same rule is applied by Update_Local and
            ' UploadToServer.
            .CommandText = "INSERT INTO tbReport (nReportID, " & _
            "bDeleted," & _
            "dteCreateDate," & _
            "nCreateUser," & _
            "dteEditDate," & _
            "nEditUser," & _
            "nFirmaID," & _
            "nReportTypeID, " & _
            "sName,sDesc," & _
            "nDataSize," & _
            "bHasQuery," & _
            "bPasif," & _
            "bTransfer" & _
            ") VALUES (" & nReportID & ", " & _
            bDeleted & "," & _
            SQLDateTime(dteCreateDate) & "," & _
            nCreateUser & "," & _
            SQLDateTime(dteEditDate) & "," & _
            nEditUser & "," & _
            nFirmaID & "," & _
            nReportTypeID & ", '" & _
            Replace(Trim(sName), "'", " ") & "','" & _
            Replace(Trim(sDesc), "'", " ") & "'," & _
            nDataSize & "," & _
            bHasQuery & "," & _
            bPasif & "," & _
            bTransfer & ")"

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Function Update_Local()
        Dim cmdComm As New SqlCeCommand

        With cmdComm
            .Connection = dbConnCE
            ' Every column, including bTransfer, is rewritten from the fields on the row(s)
            ' matching nReportID. If no local row has that key, nothing changes and no error is
            ' raised.
            .CommandText = "UPDATE tbReport SET nReportID = " & nReportID & ",bDeleted = " & bDeleted & ",dteCreateDate = " & SQLDateTime(dteCreateDate) & ",nCreateUser = " & nCreateUser & ",dteEditDate = " & SQLDateTime(dteEditDate) & ",nEditUser = " & nEditUser & ",nFirmaID = " & nFirmaID & ",nReportTypeID = " & nReportTypeID & ",sName = '" & Replace(Trim(sName), "'", " ") & "',sDesc = '" & Replace(Trim(sDesc), "'", " ") & "',nDataSize = " & nDataSize & ",bHasQuery = " & bHasQuery & ",bPasif = " & bPasif & " ,bTransfer = " & bTransfer & " WHERE nReportID = " & nReportID
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Sub Delete_Local()
        Dim cmdComm As New SqlCeCommand

        With cmdComm
            .Connection = dbConnCE
            ' Removes every local row with this nReportID. Nothing is sent to the server.
            .CommandText = "DELETE FROM tbReport WHERE nReportID = " & nReportID
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    Public Function Select_Local() As Boolean
        Dim cmdComm As New SqlCeCommand
        Dim rsRead As SqlCeDataReader
        Dim result As Boolean = False

        ' Returns False without querying when the local connection is closed.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmdComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbReport WHERE nReportID = " & nReportID
            rsRead = .ExecuteReader()

            ' When no row matches, the fields keep their previous values.
            If rsRead.Read = True Then

                nReportID = IfDBNull(rsRead!nReportID, 0)
                bDeleted = IfDBNull(rsRead!bDeleted, 0)
                dteCreateDate = IfDBNull(rsRead!dteCreateDate, #1/1/1900#)
                nCreateUser = IfDBNull(rsRead!nCreateUser, 0)
                dteEditDate = IfDBNull(rsRead!dteEditDate, #1/1/1900#)
                nEditUser = IfDBNull(rsRead!nEditUser, 0)
                nFirmaID = IfDBNull(rsRead!nFirmaID, 0)
                nReportTypeID = IfDBNull(rsRead!nReportTypeID, 0)
                sName = IfDBNull(rsRead!sName, "")
                sDesc = IfDBNull(rsRead!sDesc, "")
                nDataSize = IfDBNull(rsRead!nDataSize, 0)
                bHasQuery = IfDBNull(rsRead!bHasQuery, 0)
                bPasif = IfDBNull(rsRead!bPasif, 0)
                bTransfer = rsRead!bTransfer
            End If

            rsRead.Close()
            rsRead.Dispose()
            .Dispose()

            ' Set whenever the query ran, whether or not a row matched, so True does not mean the
            ' record was found.
            result = True
        End With

        Return result
    End Function

    Public Function Select_Online() As Boolean
        Dim cmdComm As New SqlCommand
        Dim rsRead As SqlDataReader
        Dim result As Boolean = False
        Dim bAlreadyConnected As Boolean

        ' Records whether the connection was already open, so that the connection is closed at the
        ' end only when this method opened it. The same pattern appears in UploadToServer and
        ' Download_All_FromServer.
        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' Leaves through Exit Function, so the return value is the default False.
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If

        With cmdComm
            .Connection = dbConn
            ' The column list has no bTransfer, so that field keeps its current value.
            .CommandText = "SELECT nReportID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,nFirmaID,nReportTypeID, sName,sDesc,nDataSize,bHasQuery,bPasif FROM tbReport WHERE nReportID = " & nReportID
            rsRead = .ExecuteReader()

            If rsRead.Read = True Then
                nReportID = IfDBNull(rsRead.Item("nReportID"), 0)
                bDeleted = IfDBNull(rsRead.Item("bDeleted"), 0)
                dteCreateDate = IfDBNull(rsRead.Item("dteCreateDate"), #1/1/1900#)
                nCreateUser = IfDBNull(rsRead.Item("nCreateUser"), 0)
                dteEditDate = IfDBNull(rsRead.Item("dteEditDate"), #1/1/1900#)
                nEditUser = IfDBNull(rsRead.Item("nEditUser"), 0)
                nFirmaID = IfDBNull(rsRead.Item("nFirmaID"), 0)
                nReportTypeID = IfDBNull(rsRead.Item("nReportTypeID"), 0)
                sName = IfDBNull(rsRead.Item("sName"), "")
                sDesc = IfDBNull(rsRead.Item("sDesc"), "")
                nDataSize = IfDBNull(rsRead.Item("nDataSize"), 0)
                bHasQuery = IfDBNull(rsRead.Item("bHasQuery"), 0)
                bPasif = IfDBNull(rsRead.Item("bPasif"), 0)
            End If

            rsRead.Close()
            result = True

            If bAlreadyConnected = False Then
                StopDBConn()
            End If
        End With

        Return result
    End Function

    Public Function UploadToServer() As Boolean
        ' Any runtime error below jumps to err_, which reports it, closes the reader and any
        ' connection opened here, and returns False.
        On Error GoTo err_

        Dim cmdComm As New SqlCommand
        Dim rsRead As SqlDataReader
        Dim bAlreadyConnected As Boolean
        Dim bInsert As Boolean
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

        With cmdComm
            .Connection = dbConn

            bInsert = True

            ' A zero key means the record has never reached the server, so it is inserted. Any
            ' other key updates the server row with that key.
            If nReportID = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If

            If bInsert = True Then

                With cmdComm
                    ' nReportID and bTransfer are left out, so the server supplies the key.
                    .CommandText = "INSERT INTO tbReport (" & _
                    "bDeleted," & _
                    "dteCreateDate," & _
                    "nCreateUser," & _
                    "dteEditDate," & _
                    "nEditUser," & _
                    "nFirmaID," & _
                    "nReportTypeID, " & _
                    "sName,sDesc," & _
                    "nDataSize," & _
                    "bHasQuery," & _
                    "bPasif" & _
                    ") VALUES (" & _
                    bDeleted & "," & _
                    SQLDateTime(dteCreateDate) & "," & _
                    nCreateUser & "," & _
                    SQLDateTime(dteEditDate) & "," & _
                    nEditUser & "," & _
                    nFirmaID & "," & _
                    nReportTypeID & ",'" & _
                    Replace(Trim(sName), "'", " ") & "','" & _
                    Replace(Trim(sDesc), "'", " ") & "'," & _
                    nDataSize & ", " & _
                    bHasQuery & "," & _
                    bPasif & " )"

                    .ExecuteNonQuery()
                End With
                .CommandText = "UPDATE tbReport SET dteCreateDate=dteCreateDate WHERE nReportID=@@IDENTITY"
                .ExecuteNonQuery()


                ' @@IDENTITY gives the last identity value created on this connection. It is
                ' copied back into nReportID, so a later Update_Local or UploadToServer targets
                ' the new server key.
                .CommandText = "select @@IDENTITY as RECid"
                rsRead = .ExecuteReader

                If rsRead.Read() = True Then
                    nReportID = rsRead.Item("RECid")
                End If

                rsRead.Close()
            Else
                With cmdComm
                    ' Rewrites every server column except nReportID and bTransfer. If no server
                    ' row has this key, nothing changes and the method still returns True.
                    .CommandText = "UPDATE tbReport SET bDeleted = " & bDeleted & ",dteCreateDate = " & SQLDateTime(dteCreateDate) & ",nCreateUser = " & nCreateUser & ",dteEditDate = " & SQLDateTime(dteEditDate) & ",nEditUser = " & nEditUser & ",nFirmaID = " & nFirmaID & ",nReportTypeID = " & nReportTypeID & ",sName = '" & Replace(Trim(sName), "'", " ") & "',sDesc = '" & Replace(Trim(sDesc), "'", " ") & "',nDataSize = " & nDataSize & ",bHasQuery = " & bHasQuery & ",bPasif = " & bPasif & " WHERE nReportID = " & nReportID
                    .ExecuteNonQuery()
                End With
            End If

            If bAlreadyConnected = False Then
                StopDBConn()
            End If
        End With

        ' Returns here on success, so the code under err_ runs only when an error occurs.
        Return True
err_:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not rsRead Is Nothing AndAlso Not rsRead.IsClosed Then rsRead.Close()
        If bAlreadyConnected = False AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        Exit Function

    End Function

    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmdComm As New SqlCommand
        Dim cmdComm_Local As New SqlCeCommand
        Dim cmdMaax As New SqlCeCommand
        Dim rsRead As SqlDataReader
        Dim rsRead_Local As SqlCeDataReader
        Dim result As Boolean = False
        Dim bAlreadyConnected As Boolean
        Dim bExist As Boolean
        ' Starts from the caller's filter. In modified-only mode a date condition may be added to
        ' it.
        Dim sQueryFilter As String = sFilter

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If

        ' A full download first empties the local table, so afterwards the local table holds only
        ' server rows that pass sFilter.
        If bOnlyModified = False Then
            With cmdComm_Local
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbReport"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With cmdMaax
                .Connection = dbConnCE
                ' Example: if the newest local dteEditDate under sFilter is D, only server rows
                ' edited at D or later are fetched. Because the test uses >=, rows edited exactly
                ' at D come back again and go to Update_Local. If no local row matches, MAX is
                ' NULL and no date condition is added.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EditDate FROM tbReport WHERE 1=1 " & sFilter
                rsRead_Local = .ExecuteReader

                If rsRead_Local.Read() = True Then
                    If IsDBNull(rsRead_Local!MAX_EditDate) = False Then
                        sQueryFilter = sQueryFilter & " AND dteEditDate>=" & SQLDateTime(rsRead_Local!MAX_EditDate) & " "
                    End If
                End If

                rsRead_Local.Close()
                rsRead_Local.Dispose()
                .Dispose()
            End With
        End If

        With cmdComm
            .Connection = dbConn

            ' The count sets glb_ProsesMaxRecord, the total against which glb_ProsesActiveRecord
            ' is advanced once per row below.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM tbReport WHERE 1=1 " & sQueryFilter
            rsRead = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If rsRead.Read() = True Then
                glb_ProsesMaxRecord = IfDBNull(rsRead.Item("ToplamKayit"), 0)
            End If

            rsRead.Close()

            .CommandText = "SELECT nReportID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,nFirmaID,nReportTypeID, sName,sDesc,nDataSize,bHasQuery,bPasif FROM tbReport  WHERE 1=1 " & sQueryFilter
            .CommandText = .CommandText & "  ORDER BY nReportID "
            rsRead = .ExecuteReader

            ' Each server row overwrites the object's own fields before they are saved locally, so
            ' after the loop the object holds the last row read.
            Do Until rsRead.Read = False
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                nReportID = IfDBNull(rsRead.Item("nReportID"), 0)
                bDeleted = IfDBNull(rsRead.Item("bDeleted"), 0)
                dteCreateDate = IfDBNull(rsRead.Item("dteCreateDate"), #1/1/1900#)
                nCreateUser = IfDBNull(rsRead.Item("nCreateUser"), 0)
                dteEditDate = IfDBNull(rsRead.Item("dteEditDate"), #1/1/1900#)
                nEditUser = IfDBNull(rsRead.Item("nEditUser"), 0)
                nFirmaID = IfDBNull(rsRead.Item("nFirmaID"), 0)
                nReportTypeID = IfDBNull(rsRead.Item("nReportTypeID"), 0)
                sName = IfDBNull(rsRead.Item("sName"), "")
                sDesc = IfDBNull(rsRead.Item("sDesc"), "")
                nDataSize = IfDBNull(rsRead.Item("nDataSize"), 0)
                bHasQuery = IfDBNull(rsRead.Item("bHasQuery"), 0)
                bPasif = IfDBNull(rsRead.Item("bPasif"), 0)

                ' With no filter at all (a full download with empty sFilter), the local table has
                ' just been emptied, so every row is inserted without a lookup.
                If sQueryFilter = "" Then
                    Insert_Local()
                Else
                    ' Starts True and becomes False when a local row with this key is found, so
                    ' True here means the row is new locally.
                    bExist = True

                    cmdComm_Local = New SqlCeCommand()
                    With cmdComm_Local
                        .Connection = dbConnCE
                        .CommandText = "SELECT nReportID FROM tbReport WHERE nReportID=" & nReportID

                        rsRead_Local = cmdComm_Local.ExecuteReader

                        If rsRead_Local.Read = True Then
                            bExist = False
                        End If

                        rsRead_Local.Close()
                        rsRead_Local.Dispose()
                        .Dispose()
                    End With

                    If bExist = True Then
                        ' nReportID comes from the server and is nonzero, so Insert_Local keeps it
                        ' and does not compute MAX+1.
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If

                ' Lets the UI process pending events, such as a cancel action that sets
                ' glb_ProsesCanceled, which is checked after every row.
                Application.DoEvents()
                If glb_ProsesCanceled = True Then Exit Do

            Loop
            rsRead.Close()

            ' Also True when the loop stopped early through cancellation.
            result = True

            If bAlreadyConnected = False Then
                StopDBConn()
            End If
        End With

        Return result
    End Function

    Public Sub DropTable()
        Dim bExist As Boolean
        Dim rsRead As SqlCeDataReader

        ' Does nothing when the local connection is closed.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdComm As New SqlCeCommand

        bExist = False

        With cmdComm
            .Connection = dbConnCE
            ' Looks up the table in INFORMATION_SCHEMA first, so the DROP runs only when the table
            ' exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbReport'"

            rsRead = .ExecuteReader

            If rsRead.Read = True Then
                bExist = True
            End If

            rsRead.Close()
            rsRead.Dispose()
            .Dispose()

            If bExist = True Then
                cmdComm = New SqlCeCommand
                With cmdComm
                    .Connection = dbConnCE
                    .CommandText = "DROP TABLE tbReport"
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If
        End With
    End Sub

    Public Sub New()
        Dim bExist As Boolean
        Dim rsRead As SqlCeDataReader

        ' With a closed local connection the constructor skips the table check, and the object is
        ' then just a set of default field values.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdComm As New SqlCeCommand

        bExist = False

        With cmdComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbReport'"

            rsRead = .ExecuteReader

            If rsRead.Read = True Then
                bExist = True
            End If

            rsRead.Close()
            rsRead.Dispose()
            .Dispose()
        End With

        ' Creates the table only when it is missing, so constructing many instances leaves
        ' existing local rows in place.
        If bExist = False Then
            CreateTable_Local()
        End If
    End Sub

End Class
End Namespace
