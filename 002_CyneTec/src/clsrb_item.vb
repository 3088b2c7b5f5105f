Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' Holds one rb_item row in public fields and copies it between the local SQL Server CE table (the
''' *_Local methods), the remote SQL Server table (Select_Online and the transfer methods) and the
''' object itself; every method reads or writes these fields, so a call sees what the previous call
''' left in them.
''' </summary>
Public Class clsrb_item
    ''' <summary>
    ''' Zero means "not yet numbered": Insert_Local then assigns the next local number and
    ''' UploadToServer takes the insert path.
    ''' </summary>
    Public item_id As Int64 = 0
    Public folder_id As Int64 = 0
    Public item_name As String = ""
    Public item_size As Int64 = 0
    Public item_type As Int64 = 0
    ''' <summary>
    ''' 1900-01-01 is the default date and is also what the Select and Download methods store when a
    ''' date column is NULL.
    ''' </summary>
    Public modified As Date = DateSerial(1900, 1, 1)
    Public deleted As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' Kept only in the local table; UploadToServer never sends it and the server queries never
    ''' read it, so downloaded rows get whatever value the field already holds.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' Appended unchanged after "WHERE 1=1 ", so it must be empty or begin with a connector such as
    ''' " AND ...", or the SQL will not parse.
    ''' </summary>
    Public sFilter As String = ""
#Region "Local Fonksiyonlar"
    ''' <summary>
    ''' Runs only from the constructor when the table is missing; running it against an existing
    ''' table makes ExecuteNonQuery throw.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbComm As New SqlCeCommand

        With dbComm
            .Connection = dbConnCE
            'Daha sonra sql sorgumuzu tanımlıyoruz
            .CommandText = "CREATE TABLE rb_item(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                                                ",item_id INT DEFAULT 0  " & _
                                                ",folder_id INT DEFAULT 0 " & _
                                                ",item_name nVARCHAR(60)  DEFAULT ''" & _
                                                ",item_size INT DEFAULT 0 " & _
                                                ",item_type INT DEFAULT 0 " & _
                                                ",modified DATETIME DEFAULT 0 " & _
                                                ",deleted DATETIME DEFAULT 0 " & _
                                                ",bTransfer INT DEFAULT 0)"
            ' MID is the identity key; item_id has no unique constraint, so the table itself does
            ' not stop duplicate item_id rows.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Writes the current fields as a new local row, numbering it first if item_id is 0; rows
    ''' coming from the server keep their server item_id.
    ''' </summary>
    Public Function Insert_Local()
        Dim dbComm As New SqlCeCommand
        Dim dbCommM As New SqlCeCommand
        Dim dbDR As SqlCeDataReader
        'item_id Primary
        If item_id = 0 Then
            ' Next id is MAX(item_id)+1 over the local table; on an empty table MAX is NULL,
            ' item_id stays 0 and becomes 1.
            With dbCommM
                'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
                .Connection = dbConnCE
                'Daha sonra sql sorgumuzu tanımlıyoruz
                .CommandText = "SELECT MAX(item_id) as MAXID FROM rb_item WHERE 1=1 "
                dbDR = .ExecuteReader()
                If dbDR.Read Then
                    If Not IsDBNull(dbDR("MAXID")) Then
                        item_id = dbDR("MAXID")
                    End If
                End If
                dbDR.Close()
                dbDR.Dispose()
                .Dispose()
                ' Example: the largest local item_id is 41, so the new row gets 42.
                item_id = item_id + 1
            End With
        End If
        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConnCE
            'Daha sonra sql sorgumuzu tanımlıyoruz
            .CommandText = "INSERT INTO rb_item (item_id, folder_id,item_name,item_size,item_type,modified,deleted,bTransfer) VALUES (" & item_id & ", " & folder_id & ",'" & Replace(Trim(item_name), "'", " ") & "'," & item_size & "," & item_type & "," & SQLDateTime(modified) & "," & SQLDateTime(deleted) & "," & bTransfer & ")"
            ' Single quotes in the name become spaces and the name is trimmed, so " O'Brien " is
            ' stored as "O Brien".
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Overwrites every column of the local rows whose item_id matches the field; if none match,
    ''' nothing changes and no error is raised.
    ''' </summary>
    Public Function Update_Local()
        Dim dbComm As New SqlCeCommand


        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConnCE
            'Daha sonra sql sorgumuzu tanımlıyoruz

            .CommandText = "UPDATE rb_item SET item_id = " & item_id & ",folder_id = " & folder_id & ",item_name = '" & Replace(Trim(item_name), "'", " ") & "',item_size = " & item_size & ",item_type = " & item_type & ",modified = " & SQLDateTime(modified) & ",deleted = " & SQLDateTime(deleted) & ",bTransfer = " & bTransfer & " WHERE item_id = " & item_id
            .ExecuteNonQuery()

            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Removes every local row with the current item_id, so duplicates go too.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbComm As New SqlCeCommand
        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConnCE
            .CommandText = "DELETE FROM rb_item WHERE item_id = " & item_id
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row for item_id into the fields. It returns False only when the local
    ''' connection is closed.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbComm As New SqlCeCommand
        Dim dbDR As SqlCeDataReader
        Dim DBRet As Boolean = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConnCE
            'Daha sonra sql sorgumuzu tanımlıyoruz
            .CommandText = "SELECT * FROM rb_item WHERE item_id = " & item_id
            'dataReader nesnesine veri okuyucumuzu dolduruyoruz
            dbDR = .ExecuteReader()

            ' With no matching row the fields keep their previous values.
            If dbDR.Read() Then
                item_id = IfDBNull(dbDR("item_id"), 0)
                folder_id = IfDBNull(dbDR("folder_id"), 0)
                item_name = IfDBNull(dbDR("item_name"), "")
                item_size = IfDBNull(dbDR("item_size"), 0)
                item_type = IfDBNull(dbDR("item_type"), 0)
                modified = IfDBNull(dbDR("modified"), DateSerial(1900, 1, 1))
                deleted = IfDBNull(dbDR("deleted"), DateSerial(1900, 1, 1))
                bTransfer = (dbDR("bTransfer"))
            End If
            dbDR.Close()
            dbDR.Dispose()
            .Dispose()
            ' Set even when no row was found, so True means the query ran, not that the item
            ' exists.
            DBRet = True
        End With
        Return DBRet

    End Function
#End Region

#Region "Online Fonksiyonlar"
    ''' <summary>
    ''' Loads the server row for item_id into the fields, opening the remote connection if needed.
    ''' If it cannot connect it shows a message and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbComm As New SqlCommand
        Dim dbDR As SqlDataReader
        Dim DBRet As Boolean = False

        Dim bExistConn As Boolean

        ' bExistConn records whether the caller already had the connection open, so the method
        ' closes only a connection it opened itself.
        If dbConn.State <> ConnectionState.Open Then
            bExistConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bExistConn = True
        End If

        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConn
            'Daha sonra sql sorgumuzu tanımlıyoruz
            .CommandText = "SELECT item_id, folder_id,item_name,item_size,item_type,modified,deleted FROM rb_item WHERE item_id = " & item_id
            'dataReader nesnesine veri okuyucumuzu dolduruyoruz
            Try
            dbDR = .ExecuteReader()

            If dbDR.Read() Then
                item_id = IfDBNull(dbDR("item_id"), 0)
                folder_id = IfDBNull(dbDR("folder_id"), 0)
                item_name = IfDBNull(dbDR("item_name"), "")
                item_size = IfDBNull(dbDR("item_size"), 0)
                item_type = IfDBNull(dbDR("item_type"), 0)
                modified = IfDBNull(dbDR("modified"), DateSerial(1900, 1, 1))
                deleted = IfDBNull(dbDR("deleted"), DateSerial(1900, 1, 1))
            End If
            dbDR.Close()
            DBRet = True

            Finally
                ' Runs on success and on exceptions, while a reader exception still propagates to
                ' the caller.
                If Not bExistConn Then StopDBConn()
            End Try
        End With

        Return DBRet
    End Function

#End Region
#Region "Transfer Fonksiyonlar"
    ''' <summary>
    ''' Sends the fields to the server, inserting when item_id is 0 and updating otherwise. It
    ''' returns True on success and False after any error or missing connection. The local row is
    ''' not touched.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error below jumps to err_, which closes a self-opened connection and shows
        ' the error number and text.
        On Error GoTo err_

        Dim bExistConn As Boolean = True
        Dim bExistsRec As Boolean
        Dim dbComm As New SqlCommand
        Dim dbDR As SqlDataReader
        Dim DBRet As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return DBRet
        End If

        If dbConn.State <> ConnectionState.Open Then
            bExistConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return DBRet
            End If
        Else
            bExistConn = True
        End If


        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConn

            bExistsRec = True
            ' bExistsRec ends up True exactly when item_id is 0, and here True selects the INSERT
            ' branch.
            If item_id = 0 Then
                bExistsRec = True
            Else
                bExistsRec = False
            End If

            If bExistsRec = True Then
                With dbComm
                    'Daha sonra sql sorgumuzu tanımlıyoruz
                    .CommandText = "INSERT INTO rb_item (folder_id,item_name,item_size,item_type,modified,deleted) VALUES (" & folder_id & ",'" & Replace(Trim(item_name), "'", " ") & "'," & item_size & "," & item_type & "," & SQLDateTime(modified) & "," & SQLDateTime(deleted) & ")"
                    .ExecuteNonQuery()
                End With
                ' Reads the identity the server generated for the insert on this connection back
                ' into item_id, so a later call updates that row instead of inserting again.
                .CommandText = "select @@IDENTITY as RECid"
                dbDR = .ExecuteReader()
                If dbDR.Read Then
                    item_id = dbDR("RECid")
                End If
                dbDR.Close()

            Else
                With dbComm
                    ' The server row is matched on item_id; an id the server lacks updates nothing
                    ' and still returns True.
                    .CommandText = "UPDATE rb_item SET folder_id = " & folder_id & ",item_name = '" & Replace(Trim(item_name), "'", " ") & "',item_size = " & item_size & ",item_type = " & item_type & ",modified = " & SQLDateTime(modified) & ",deleted = " & SQLDateTime(deleted) & " WHERE item_id = " & item_id
                    .ExecuteNonQuery()
                End With
            End If

        End With
        If Not bExistConn Then StopDBConn()

        ' Returns before the err_ label, so the error handler runs only when an error occurred.
        Return True

' DBRet is still False here; the message shows Err.Number and Err.Description.
err_:
        If Not bExistConn Then StopDBConn()
        DBRet = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return DBRet
    End Function
    ''' <summary>
    ''' Copies server rows into the local table row by row, reusing the object's fields as the row
    ''' buffer. Progress goes to glb_ProsesMaxRecord and glb_ProsesActiveRecord, and
    ''' glb_ProsesCanceled stops the loop.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bExistConn As Boolean
        Dim bExistsRec As Boolean

        Dim dbSV_Comm As New SqlCommand
        Dim dbCE_Comm As New SqlCeCommand
        Dim dbCE_SelComm As New SqlCeCommand
        Dim sModFilter As String = ""
        Dim dbDR As SqlDataReader
        Dim DBRet As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            bExistConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bExistConn = True
        End If


        ' A full download empties the whole local table first, ignoring sFilter. An incremental
        ' one keeps local rows and fetches only rows modified on or after the newest local
        ' modified value.
        If bOnlyModified = False Then
            With dbCE_Comm
                .Connection = dbConnCE
                .CommandText = "DELETE FROM rb_item"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Yereldeki bir önceki son tarihi alıyoruz
            With dbCE_SelComm
                'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
                .Connection = dbConnCE
                'Daha sonra sql sorgumuzu tanımlıyoruz
                .CommandText = "SELECT MAX(modified) as MAX_EditDate FROM rb_item WHERE 1=1 " & sFilter
                'dataReader nesnesine veri okuyucumuzu dolduruyoruz
                Dim CE_DR As SqlCeDataReader

                CE_DR = .ExecuteReader()
                If CE_DR.Read() Then
                    If Not IsDBNull(CE_DR("MAX_EditDate")) Then
                        ' Example: if the newest local row is dated D, the server query adds
                        ' "modified >= D". Rows dated exactly D are fetched again and go to the
                        ' existence check below. An empty local table leaves sModFilter empty.
                        sModFilter = " AND modified >=" & SQLDateTime(CE_DR("MAX_EditDate")) & " "
                    End If
                End If
                CE_DR.Close()
                CE_DR.Dispose()
                .Dispose()
            End With
        End If

        With dbSV_Comm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConn
            'Daha sonra sql sorgumuzu tanımlıyoruz
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM rb_item WHERE 1=1 " & sFilter & sModFilter
            'dataReader nesnesine veri okuyucumuzu dolduruyoruz
            dbDR = .ExecuteReader()
            ' Sets the total before the rows are read, so a progress display can show active
            ' against max while the loop runs.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dbDR.Read Then
                glb_ProsesMaxRecord = IfDBNull(dbDR("ToplamKayit"), 0)
            End If
            dbDR.Close()
            ' Uses the same filters as the count, ordered by item_id so ids are processed in
            ' ascending order.
            .CommandText = "SELECT item_id, folder_id,item_name,item_size,item_type,modified,deleted FROM rb_item  WHERE 1=1 " & sFilter & sModFilter
            .CommandText = .CommandText & "  ORDER BY item_id "
            dbDR = .ExecuteReader()

            While dbDR.Read()
                glb_ProsesActiveRecord += 1
                item_id = IfDBNull(dbDR("item_id"), 0)
                folder_id = IfDBNull(dbDR("folder_id"), 0)
                item_name = IfDBNull(dbDR("item_name"), "")
                item_size = IfDBNull(dbDR("item_size"), 0)
                item_type = IfDBNull(dbDR("item_type"), 0)
                modified = IfDBNull(dbDR("modified"), DateSerial(1900, 1, 1))
                deleted = IfDBNull(dbDR("deleted"), DateSerial(1900, 1, 1))
                ' With no filter at all the local table has been emptied, so each row is inserted
                ' without checking. This also holds for an incremental run on an empty local table
                ' with an empty sFilter.
                If sFilter & sModFilter = "" Then
                    Insert_Local()
                Else
                    bExistsRec = True
                    dbCE_SelComm = New SqlCeCommand
                    With dbCE_SelComm
                        'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
                        .Connection = dbConnCE

                        'Daha sonra sql sorgumuzu tanımlıyoruz
                        .CommandText = "SELECT item_id FROM rb_item WHERE item_id=" & item_id
                        'dataReader nesnesine veri okuyucumuzu dolduruyoruz
                        Dim CE_DR As SqlCeDataReader

                        ' bExistsRec is cleared when a local row already has this item_id, which
                        ' switches to Update_Local; otherwise the row is inserted.
                        CE_DR = .ExecuteReader()
                        If CE_DR.Read() Then
                            bExistsRec = False
                        End If
                        CE_DR.Close()
                        CE_DR.Dispose()
                        .Dispose()
                    End With
                    If bExistsRec = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If
                ' Lets the UI process events, such as a cancel click that sets glb_ProsesCanceled,
                ' between rows.
                Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit While
                End If
            End While
            dbDR.Close()
            ' True also after a cancel; rows already written stay in the local table.
            DBRet = True

        End With
        If Not bExistConn Then StopDBConn()
        Return DBRet

    End Function
#End Region

    ''' <summary>
    ''' Drops the local table only if INFORMATION_SCHEMA lists it, so calling it with no table is a
    ''' no-op. It does nothing when the local connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As New SqlCeCommand
        Dim bExistsTable As Boolean
        Dim dbDR As SqlCeDataReader
        bExistsTable = False
        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConnCE
            'Daha sonra sql sorgumuzu tanımlıyoruz
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='rb_item'"
            dbDR = .ExecuteReader()

            If dbDR.Read Then
                bExistsTable = True
            End If
            dbDR.Close()
            dbDR.Dispose()
            .Dispose()

            If bExistsTable Then
                dbComm = New SqlCeCommand
                With dbComm
                    'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
                    .Connection = dbConnCE
                    'Daha sonra sql sorgumuzu tanımlıyoruz
                    .CommandText = "DROP TABLE rb_item"
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' Creates the local rb_item table on first use, so the *_Local methods can assume it exists.
    ''' If the local connection is not open, nothing is checked or created.
    ''' </summary>
    Public Sub New()

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As New SqlCeCommand
        Dim bExistsTable As Boolean
        Dim dbDR As SqlCeDataReader
        bExistsTable = False


        With dbComm
            'Çalışacağı veri bağlantısını vererek komutumuzu oluşturuyoruz
            .Connection = dbConnCE
            'Daha sonra sql sorgumuzu tanımlıyoruz
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='rb_item'"
            dbDR = .ExecuteReader()

            If dbDR.Read Then
                bExistsTable = True
            End If
            dbDR.Close()
            dbDR.Dispose()
            .Dispose()

            ' The existence check avoids the error CREATE TABLE would raise on an existing table.
            If Not bExistsTable Then
                CreateTable_Local()
            End If
        End With
    End Sub
End Class
