Imports CyneTec.modMain
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports CyneTec.modDefinitions
Imports CyneTec.modUtility

''' <summary>
''' Holds one folder row (id, name, parent id, transfer flag) and moves it between the local SQL
''' Server CE table rb_folder on dbConnCE and the remote SQL Server table of the same name on
''' dbConn. Every method works on the current field values, so callers set the fields first and then
''' call a method.
''' </summary>
Public Class clsrb_folder

    ''' <summary>
    ''' Key used by every select, update and delete. Zero means no id has been assigned yet, and
    ''' both Insert_Local and UploadToServer treat it as a new record.
    ''' </summary>
    Public folder_id As Long = 0
    Public folder_name As String = ""
    Public parent_id As Long = 0

    ''' <summary>
    ''' Only the local statements write this flag. The remote queries never send or read it, so
    ''' Select_Online and downloads leave it unchanged.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Extra SQL text appended after "WHERE 1=1" in Download_All_FromServer, so it must begin with
    ''' " AND ...". When it is empty, the download inserts rows without checking for existing ones.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' MID is a local identity key only. Rows are matched by folder_id, which has no unique
    ''' constraint, so duplicates are prevented only by the calling code. New calls this when the
    ''' table is missing; running it when the table exists makes ExecuteNonQuery throw.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim sqlLocal As New SqlCeCommand
        '************************************************************
        With sqlLocal
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE rb_folder(MID INT IDENTITY(1,1) PRIMARY KEY ,folder_id INT DEFAULT 0  ,folder_name nVARCHAR(60)  DEFAULT '',parent_id INT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim sqlLocal_Command As New SqlCeCommand
        Dim sqlLocal_GetMax As New SqlCeCommand
        Dim sqlLocal_Reader As SqlCeDataReader
        ' A zero id gets the next local id, which is the largest folder_id plus one. On an empty
        ' table MAX returns NULL, folder_id stays 0 and becomes 1. If the largest id is 7, the new
        ' id is 8. The value stays in the field, so the caller can see the assigned id.
        If folder_id = 0 Then
            With sqlLocal_GetMax
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(folder_id) as MAXID FROM rb_folder WHERE 1=1 "
                sqlLocal_Reader = .ExecuteReader
                If sqlLocal_Reader.Read Then
                    If Not IsDBNull(sqlLocal_Reader("MAXID")) Then
                        folder_id = sqlLocal_Reader("MAXID")
                    End If

                End If
                sqlLocal_Reader.Close()
                sqlLocal_Reader.Dispose()
                .Dispose()
            End With
            folder_id = folder_id + 1
        End If

        '************************************************************
        With sqlLocal_Command
            .Connection = dbConnCE
            ' The name is trimmed and each single quote is replaced by a space so it cannot end
            ' the string literal early: "O'Neil" is stored as "O Neil". The numeric fields are
            ' inserted as text directly.
            .CommandText = "INSERT INTO rb_folder (folder_id, folder_name,parent_id,bTransfer) VALUES (" & folder_id & ", '" & Replace(Trim(folder_name), "'", " ") & "'," & parent_id & "," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim sqlLocal_Command As New SqlCeCommand
        '************************************************************
        '************************************************************
        With sqlLocal_Command
            .Connection = dbConnCE
            ' folder_id is set to its own value, so only the name, parent and flag change. Every
            ' local row with that id is updated. If no row matches, nothing is written and nothing
            ' is inserted.
            .CommandText = "UPDATE rb_folder SET folder_id = " & folder_id & ",folder_name = '" & Replace(Trim(folder_name), "'", " ") & "',parent_id = " & parent_id & " ,bTransfer = " & bTransfer & " WHERE folder_id = " & folder_id
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()
        Dim sqlLocal As New SqlCeCommand
        With sqlLocal
            .Connection = dbConnCE
            ' Removes every local row carrying the current folder_id.
            .CommandText = "DELETE FROM rb_folder WHERE folder_id = " & folder_id
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    Public Function Select_Local() As Boolean
        Dim sqlLocal_Reader As SqlCeDataReader
        Dim sqlLocal As New SqlCeCommand
        Select_Local = False
        ' Returns False without querying when the local connection is closed.
        If Not (dbConnCE.State = ConnectionState.Open) Then Exit Function

        With sqlLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM rb_folder WHERE folder_id = " & folder_id
            sqlLocal_Reader = .ExecuteReader
            ' If no row matches, the fields keep their earlier values but the function still
            ' returns True. True therefore means the query ran, not that a record was found.
            ' bTransfer is read without a null check and relies on the column default of 0.
            If (sqlLocal_Reader.Read) Then
                folder_id = IfDBNull(sqlLocal_Reader("folder_id"), 0)
                folder_name = IfDBNull(sqlLocal_Reader("folder_name"), "")
                parent_id = IfDBNull(sqlLocal_Reader("parent_id"), 0)
                bTransfer = (sqlLocal_Reader("bTransfer"))
            End If

            sqlLocal_Reader.Close()
            sqlLocal_Reader.Dispose()
            .Dispose()
        End With

        Return True
    End Function

    Public Function Select_Online() As Boolean

        Dim sqlOnline As New SqlCommand
        Dim sqlReader As SqlDataReader
        Select_Online = False

        Dim ConnStatus As Boolean
        ' Records whether the remote connection was already open, so the method closes only a
        ' connection it opened itself. UploadToServer and Download_All_FromServer use the same
        ' pattern.
        If (dbConn.State = ConnectionState.Open) Then
            ConnStatus = True
        Else
            ConnStatus = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        End If

        '************************************************************
        With sqlOnline
            .Connection = dbConn
            ' Reads only three columns, so bTransfer keeps its current value.
            .CommandText = "SELECT folder_id, folder_name,parent_id FROM rb_folder WHERE folder_id = " & folder_id
            sqlReader = .ExecuteReader

            If sqlReader.Read Then
                folder_id = IfDBNull(sqlReader("folder_id"), 0)
                folder_name = IfDBNull(sqlReader("folder_name"), "")
                parent_id = IfDBNull(sqlReader("parent_id"), 0)
            End If
        End With


        sqlReader.Close()

        Select_Online = True

        If Not ConnStatus Then StopDBConn()
    End Function

    Public Function UploadToServer() As Boolean

        On Error GoTo err_
        UploadToServer = False

        Dim bMainConnStatus As Boolean
        Dim SqlCMD As New SqlCommand
        Dim sqlReader As SqlDataReader

        If (Not dbConnCE.State = ConnectionState.Open) Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If (dbConn.State = ConnectionState.Open) Then
            bMainConnStatus = True
        Else
            bMainConnStatus = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        End If

        With SqlCMD
            .Connection = dbConn
            Dim bInsert As Boolean = True
            ' A zero id inserts a new server row and lets the server assign the id. Any other id
            ' updates the matching server row; if no row matches, nothing is changed on the
            ' server.
            If folder_id = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If

            If bInsert Then
                With SqlCMD
                    .CommandText = "INSERT INTO rb_folder (folder_name,parent_id) VALUES ('" & Replace(Trim(folder_name), "'", " ") & "'," & parent_id & " )"
                    .ExecuteNonQuery()
                End With
                'Identity Çekiliyor
                SqlCMD.CommandText = "select @@IDENTITY as RECid"
                sqlReader = SqlCMD.ExecuteReader
                If sqlReader.Read Then
                    folder_id = sqlReader("RECid")
                End If
                sqlReader.Close()
            Else
                With SqlCMD
                    .CommandText = "UPDATE rb_folder SET folder_name = '" & Replace(Trim(folder_name), "'", " ") & "',parent_id = " & parent_id & " WHERE folder_id = " & folder_id
                    .ExecuteNonQuery()
                End With
            End If
        End With

        If Not bMainConnStatus Then StopDBConn()
        ' Returning here keeps a successful run from falling into the err_ block below.
        Return True

' Any runtime error lands here. The method returns False, closes an open reader, closes the remote
' connection only if this call opened it, and shows the error number and description.
err_:
        UploadToServer = False
        If sqlReader IsNot Nothing AndAlso Not sqlReader.IsClosed Then sqlReader.Close()
        If Not bMainConnStatus AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. The object's own fields serve as the row buffer, so
    ''' afterwards they hold the last row read. Progress goes through glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord, and glb_ProsesCanceled is checked after each row.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim ConnStatus As Boolean
        Dim sqlOnline As New SqlCommand
        Dim sqlLocal_Temp As New SqlCeCommand
        Dim sqlLocal_GetMax As New SqlCeCommand
        Dim sqlReader As SqlDataReader
        Dim sqlReader_Local As SqlCeDataReader


        Download_All_FromServer = False
        If (dbConn.State = ConnectionState.Open) Then
            ConnStatus = True
        Else
            ConnStatus = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        End If
        '********************************************************************************
        'ÖNCE LOCAL TABLOLARA BAKILIYOR SONRA DA UPDATE YADA INSERT YAPILACAK
        '********************************************************************************
        'folder_id i yerel tabloda var mı yok mu ??
        If Not bOnlyModified Then 'tamamı indirilecekse local tablolar temizlensin
            ' For a full download the local table is emptied first, so the inserts that follow
            ' cannot create duplicate ids.
            With sqlLocal_Temp
                .Connection = dbConnCE
                .CommandText = "DELETE FROM rb_folder"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With sqlLocal_GetMax
                .Connection = dbConnCE
                .CommandText = "SELECT MAX() as MAX_EditDate FROM rb_folder WHERE 1=1 " & sFilter
                sqlReader_Local = .ExecuteReader
                If sqlReader_Local.Read Then
                    If Not IsDBNull(sqlReader_Local("MAX_EditDate")) Then
                        sFilter &= " AND >=" & SQLDateTime(sqlReader_Local("MAX_EditDate")) & " "
                    End If
                End If
                sqlReader_Local.Close()
                sqlReader_Local.Dispose()
                .Dispose()
            End With
        End If
        '********************************************************************************
        ' Kayıt sayısını atıyoruz ve prosese gönderiyoruz
        '********************************************************************************
        'Kayıt Sayısını Atıyoz

        With sqlOnline
            .Connection = dbConn
            ' The count uses the same filter as the row query, so glb_ProsesMaxRecord matches the
            ' rows the loop will read. The reader is closed before the same command runs the row
            ' query.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM rb_folder WHERE 1=1 " & sFilter
            sqlReader = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If sqlReader.Read Then
                glb_ProsesMaxRecord = IfDBNull(sqlReader("ToplamKayit"), 0)
            End If
            sqlReader.Close()
            'Kayıtları Çekiiyoruz
            .CommandText = "SELECT folder_id, folder_name,parent_id FROM rb_folder  WHERE 1=1 " & sFilter
            .CommandText &= "  ORDER BY folder_id "
            sqlReader = .ExecuteReader
            '********************************************************************************

            Try
            While sqlReader.Read
                glb_ProsesActiveRecord += 1

                ' Server ids are non-zero, so Insert_Local keeps them. A NULL id becomes 0 here,
                ' and Insert_Local then gives it the local maximum plus one instead.
                folder_id = IfDBNull(sqlReader("folder_id"), 0)
                folder_name = IfDBNull(sqlReader("folder_name"), "")
                parent_id = IfDBNull(sqlReader("parent_id"), 0)


                ' With no filter, the table was cleared above, so each row is inserted without
                ' checking. With a filter, each row is first looked up by folder_id and then
                ' inserted or updated.
                If sFilter = "" Then 'İlk açılışta tamamı indirileceği için direk insert yapıyoruz
                    Insert_Local()
                Else 'tamamı indirilmemiş ise önce sorgulama yapıyoruz
                    Dim bInsert As Boolean = True
                    sqlLocal_Temp = New SqlCeCommand
                    With sqlLocal_Temp
                        .Connection = dbConnCE
                        .CommandText = "SELECT folder_id FROM rb_folder WHERE folder_id=" & folder_id
                        sqlReader_Local = .ExecuteReader
                        If sqlReader_Local.Read Then
                            bInsert = False
                        End If
                        sqlReader_Local.Close()
                        sqlReader_Local.Dispose()
                        .Dispose()
                    End With
                    If bInsert Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If

                ' Lets pending window messages run during the loop, which is how
                ' glb_ProsesCanceled can change. After a cancel, the rows already copied stay and
                ' the function still returns True.
                Application.DoEvents()
                If glb_ProsesCanceled Then
                    Exit While
                End If
            End While
            Catch
                sqlReader.Close()
                If Not ConnStatus Then StopDBConn()
                Throw
            End Try
            sqlReader.Close()

        End With

        Download_All_FromServer = True
        If Not ConnStatus Then StopDBConn()
    End Function

    ''' <summary>
    ''' Does nothing when the local connection is closed. It checks INFORMATION_SCHEMA first so that
    ''' dropping a missing table does not throw. The local methods fail until the table is created
    ''' again, for example by constructing a new instance.
    ''' </summary>
    Public Sub DropTable()
        If (Not dbConnCE.State = ConnectionState.Open) Then
            Exit Sub
        End If
        Dim sqlLocal As New SqlCeCommand
        Dim sqlLocal_Reader As SqlCeDataReader
        Dim bExists As Boolean
        bExists = False
        '************************************************************
        '************************************************************
        With sqlLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='rb_folder'"
            sqlLocal_Reader = .ExecuteReader
            If (sqlLocal_Reader.Read) Then
                bExists = True
            End If
            sqlLocal_Reader.Close()
            sqlLocal_Reader.Dispose()
            .Dispose()
        End With
        If bExists Then
            sqlLocal = New SqlCeCommand
            With sqlLocal
                .Connection = dbConnCE
                .CommandText = "DROP TABLE rb_folder"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Each new instance makes sure the local table exists. If dbConnCE is not open, no check is
    ''' made and the object only gets its field defaults.
    ''' </summary>
    Public Sub New()
        If (Not dbConnCE.State = ConnectionState.Open) Then
            Exit Sub
        End If
        Dim sqlLocal As New SqlCeCommand
        Dim sqlLocal_Reader As SqlCeDataReader
        Dim bExists As Boolean
        bExists = False
        '************************************************************
        '************************************************************
        With sqlLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='rb_folder'"
            sqlLocal_Reader = .ExecuteReader
            If (sqlLocal_Reader.Read) Then
                bExists = True
            End If
            sqlLocal_Reader.Close()
            sqlLocal_Reader.Dispose()
            .Dispose()
        End With
        If Not bExists Then
            CreateTable_Local()
        End If

    End Sub

End Class
