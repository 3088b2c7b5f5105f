''' <summary>
''' Holds one row of mye_CustomFields in public fields and moves it between a local SQL Server
''' Compact database (dbConnCE) and a remote SQL Server (dbConn). The constructor creates the local
''' table when it is missing. The *_Local methods read and write the local row matched by TableID.
''' UploadToServer pushes the fields to the server, and Download_All_FromServer loads each server
''' row into the same fields before calling Insert_Local or Update_Local. The remote methods open
''' dbConn only when it is closed, and they close it afterwards only if they were the ones that
''' opened it.
''' </summary>
Public Class clsmye_CustomFields
    ''' <summary>
    ''' Every query matches rows on this key. A value of 0 means no key has been assigned yet:
    ''' Insert_Local then takes the local maximum plus one, and UploadToServer inserts a new server
    ''' row.
    ''' </summary>
    Public TableID As Long = 0
    Public FieldName As String = ""
    Public FieldType As Long = 0
    ''' <summary>
    ''' Only the local methods write this field. The server queries never read it, so a downloaded
    ''' row is stored with whatever value the field already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Raw SQL that is appended after "WHERE 1=1", so it must begin with a connector such as AND.
    ''' Whether it is empty decides how Download_All_FromServer stores each row.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' MID is the identity key. TableID has no unique constraint, so the updates and deletes keyed
    ''' on TableID affect every row that shares the value.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE mye_CustomFields(MID INT IDENTITY(1,1) PRIMARY KEY ,TableID INT DEFAULT 0  ,FieldName nVARCHAR(40)  DEFAULT '',FieldType INT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand, MaxCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader

        ' Assigns the next key locally. For example, if the largest stored TableID is 7, the new
        ' row gets 8. On an empty table MAX returns NULL, TableID stays 0, and the row gets 1.
        If TableID = 0 Then
            With MaxCommand
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(TableID) as MAXID FROM mye_CustomFields WHERE 1=1 "
                dbReader = .ExecuteReader()
                If dbReader.Read Then
                    If Not IsDBNull(dbReader("MAXID")) Then
                        TableID = dbReader("MAXID")
                    End If
                End If
                dbReader.Close()
                dbReader.Dispose()
                .Dispose()
                ' The increment runs after the reader is closed, so it applies whether or not a
                ' maximum was found.
                TableID = TableID + 1
            End With
        End If
        With dbCommand
            .Connection = dbConnCE
            ' FieldName is trimmed and each single quote becomes a space before the value is
            ' placed in quotes. The numbers are concatenated directly into the statement.
            .CommandText = "INSERT INTO mye_CustomFields (TableID, FieldName,FieldType,bTransfer) VALUES (" & TableID & ", '" & Replace(Trim(FieldName), "'", " ") & "'," & FieldType & "," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        With dbCommand
            .Connection = dbConnCE
            ' The WHERE clause uses the same TableID that is being set, so the key itself never
            ' changes here.
            .CommandText = "UPDATE mye_CustomFields SET TableID = " & TableID & ",FieldName = '" & Replace(Trim(FieldName), "'", " ") & "',FieldType = " & FieldType & " ,bTransfer = " & bTransfer & " WHERE TableID = " & TableID
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "DELETE FROM mye_CustomFields WHERE TableID = " & TableID
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is not open. If no row matches, it still
    ''' returns True and leaves the fields unchanged, so a True result does not prove that the row
    ''' exists.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With dbCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM mye_CustomFields WHERE TableID = " & TableID
            dbReader = .ExecuteReader()
            If dbReader.Read Then
                TableID = IfDBNull((dbReader("TableID")), 0)
                FieldName = IfDBNull((dbReader("FieldName")), "")
                FieldType = IfDBNull((dbReader("FieldType")), 0)
                bTransfer = dbReader("bTransfer")
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Fills TableID, FieldName and FieldType from the server row. It returns False only when the
    ''' connection cannot be opened, and returns True even when no row matched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim OpenAlready As Boolean
        Select_Online = False
        If dbConn.State <> ConnectionState.Open Then
            OpenAlready = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            OpenAlready = True
        End If
        With dbCommand
            .Connection = dbConn
            .CommandText = "SELECT TableID, FieldName,FieldType FROM mye_CustomFields WHERE TableID = " & TableID
            dbReader = .ExecuteReader()
            If dbReader.Read Then
                TableID = IfDBNull((dbReader("TableID")), 0)
                FieldName = IfDBNull((dbReader("FieldName")), "")
                FieldType = IfDBNull((dbReader("FieldType")), 0)
            End If
        End With
        dbReader.Close()
        Select_Online = True
        ' The connection is closed only when this call opened it, so a caller that already holds
        ' dbConn open keeps it open.
        If Not OpenAlready Then Call StopDBConn()
    End Function
    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to the handler at hata, which returns False, shows the error
        ' number and text, and closes the reader and the connection it opened.
        On Error GoTo hata
        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim OpenAlready As Boolean
        Dim InsertP As Boolean

        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            OpenAlready = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            OpenAlready = True
        End If
        dbCommand.Connection = dbConn

        InsertP = True
        ' A nonzero TableID means the row already exists on the server and is updated in place. A
        ' zero TableID means a new row is inserted.
        If TableID = 0 Then
            InsertP = True
        Else
            InsertP = False
        End If

        If InsertP Then
            With dbCommand
                ' TableID is left out of the INSERT. The server assigns it, and the value is read
                ' back below.
                .CommandText = "INSERT INTO mye_CustomFields (FieldName,FieldType) VALUES ('" & Replace(Trim(FieldName), "'", " ") & "'," & FieldType & " )"
                .ExecuteNonQuery()
            End With
            With dbCommand
                .CommandText = "UPDATE mye_CustomFields SET FieldType=" & FieldType & " WHERE TableID=@@IDENTITY"
                .ExecuteNonQuery()
                ' @@IDENTITY returns the last identity value generated on this connection. It is
                ' copied into TableID so that later uploads of this object take the update branch.
                .CommandText = "select @@IDENTITY as RECid"
                dbReader = .ExecuteReader()
                If dbReader.Read Then
                    TableID = dbReader("RECid")
                End If
                dbReader.Close()
            End With
        Else
            With dbCommand
                .CommandText = "UPDATE mye_CustomFields SET FieldName = '" & Replace(Trim(FieldName), "'", " ") & "',FieldType = " & FieldType & " WHERE TableID = " & TableID
                .ExecuteNonQuery()
            End With
        End If


        If Not OpenAlready Then Call StopDBConn()
        ' Returning here keeps the successful path from falling through into the error handler
        ' below.
        Return True
hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If dbReader IsNot Nothing AndAlso Not dbReader.IsClosed Then dbReader.Close()
        If Not OpenAlready AndAlso dbConn.State <> ConnectionState.Closed Then Call StopDBConn()
    End Function
    ''' <summary>
    ''' When bOnlyModified is False, the local table is emptied and then rebuilt from every server
    ''' row that passes sFilter. In both modes the server rows arrive in TableID order and are
    ''' stored one by one through this object's fields.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim OpenAlready As Boolean
        Dim dbCE_Command As New SqlServerCe.SqlCeCommand
        Dim dbCE_Reader As SqlServerCe.SqlCeDataReader
        Dim Insert_Procedure As Boolean

        Download_All_FromServer = False
        If dbConn.State <> ConnectionState.Open Then
            OpenAlready = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            OpenAlready = True
        End If

        ' Clearing the table first lets each downloaded row be inserted without checking for an
        ' existing row.
        If Not bOnlyModified Then
            'clear old values
            With dbCE_Command
                .Connection = dbConnCE
                .CommandText = "DELETE FROM mye_CustomFields"
                .ExecuteNonQuery()
                .Dispose()
            End With

        Else
            With dbCE_Command
                .Connection = dbConnCE
                .CommandText = "SELECT MAX() as MAX_EditDate FROM mye_CustomFields WHERE 1=1 " & sFilter
                dbCE_Reader = .ExecuteReader()
                If dbCE_Reader.Read Then
                    If Not IsDBNull(dbCE_Reader("MAX_EditDate")) Then
                        sFilter = sFilter & " AND >=" & SQLDateTime(CDate(dbCE_Reader("MAX_EditDate"))) & " "
                    End If
                End If
                dbCE_Reader.Close()
                dbCE_Reader.Dispose()
                .Dispose()
            End With
        End If

        With dbCommand
            .Connection = dbConn
            ' The row count sets the progress total. glb_ProsesActiveRecord then advances by one
            ' for each row read below.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM mye_CustomFields WHERE 1=1 " & sFilter
            dbReader = .ExecuteReader()
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dbReader.Read Then
                glb_ProsesMaxRecord = IfDBNull(dbReader("ToplamKayit"), 0)
            End If
            dbReader.Close()
        End With

        With dbCommand
            .CommandText = "SELECT TableID, FieldName,FieldType FROM mye_CustomFields  WHERE 1=1 " & sFilter
            .CommandText = .CommandText & "  ORDER BY TableID "
            dbReader = .ExecuteReader()
            While dbReader.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Rows from the server arrive with their own TableID, which is nonzero.
                ' Insert_Local therefore keeps that key instead of generating one.
                TableID = IfDBNull((dbReader("TableID")), 0)
                FieldName = IfDBNull((dbReader("FieldName")), "")
                FieldType = IfDBNull((dbReader("FieldType")), 0)
                ' With an empty filter, each row is inserted directly. With a filter, the code
                ' first checks whether the TableID already exists locally, then inserts or updates
                ' accordingly.
                If sFilter = "" Then
                    Call Insert_Local()
                Else

                    Insert_Procedure = True
                    ' A new command is created for each row because the previous one was disposed.
                    dbCE_Command = New SqlServerCe.SqlCeCommand
                    With dbCE_Command
                        .Connection = dbConnCE
                        .CommandText = "SELECT TableID FROM mye_CustomFields WHERE TableID=" & TableID
                        dbCE_Reader = .ExecuteReader()
                        If dbCE_Reader.Read Then
                            Insert_Procedure = False
                        End If
                        dbCE_Reader.Close()
                        dbCE_Reader.Dispose()
                        .Dispose()
                    End With
                    If Insert_Procedure Then
                        Call Insert_Local()
                    Else
                        Call Update_Local()
                    End If
                End If
                ' DoEvents lets the UI repaint and register a cancel request. Cancelling stops the
                ' loop early, but the method still returns True.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit While
            End While
            dbReader.Close()
        End With
        Download_All_FromServer = True
        If Not OpenAlready Then Call StopDBConn()


    End Function
    ''' <summary>
    ''' The table is dropped only after INFORMATION_SCHEMA confirms that it exists, so calling this
    ''' when the table is absent does nothing. Nothing happens either if the local connection is
    ''' closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Dim bExist As Boolean
        bExist = False
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='mye_CustomFields'"
            dbReader = .ExecuteReader()
            If dbReader.Read Then
                bExist = True
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
        End With

        If bExist = True Then
            dbCommand = New SqlServerCe.SqlCeCommand
            With dbCommand
                .Connection = dbConnCE
                .CommandText = "DROP TABLE mye_CustomFields"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub
    ''' <summary>
    ''' If the local connection is not open when the object is created, the existence check is
    ''' skipped and the table is not created. The other local methods then depend on the table
    ''' already being present.
    ''' </summary>
    Public Sub New()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Dim bExist As Boolean
        bExist = False
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='mye_CustomFields'"
            dbReader = .ExecuteReader()
            If dbReader.Read Then
                bExist = True
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
        End With
        If bExist = False Then
            Call CreateTable_Local()
        End If
    End Sub
End Class
