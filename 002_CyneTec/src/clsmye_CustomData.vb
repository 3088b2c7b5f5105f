''' <summary>
''' Mirrors a mye_CustomData table between a local SQL Server CE database (dbConnCE) and a remote
''' SQL Server (dbConn), using the public fields as the one record buffer that every method reads
''' from or writes to. Local methods create the table and insert, update, delete and load rows
''' matched by TableID. Select_Online and UploadToServer do the same work against the server.
''' Download_All_FromServer loads each server row into the fields and calls Insert_Local or
''' Update_Local. Constructing an instance creates the local table when it is missing and dbConnCE
''' is open. Remote methods open dbConn through StartDBConn only when it is closed, and close it
''' again only in that case.
''' </summary>
Public Class clsmye_CustomData
    Public TableID As Long = 0
    Public RecID_DBCno As Long = 0
    Public RecID_RECno As Long = 0
    Public FieldName As String = ""

    ''' <summary>
    ''' bTransfer is stored and read only in the local table; no server query reads or writes it, so
    ''' downloaded rows keep whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Long ' -Local
    ''' <summary>
    ''' sFilter is appended verbatim after "WHERE 1=1" in the download queries, so it must begin
    ''' with AND; Download_All_FromServer can append to it, and that change stays on the instance
    ''' for later calls.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' MID is the identity key and TableID has no unique constraint, yet Update_Local, Delete_Local
    ''' and the selects all match on TableID, so rows sharing a TableID are updated or deleted
    ''' together.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim newCmd As New SqlServerCe.SqlCeCommand
        With newCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE mye_CustomData(MID INT IDENTITY(1,1) PRIMARY KEY ,TableID INT DEFAULT 0  ,RecID_DBCno INT DEFAULT 0 ,RecID_RECno INT DEFAULT 0 ,FieldName nVARCHAR(40)  DEFAULT '',bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim newCmd As New SqlServerCe.SqlCeCommand
        Dim newCmdMax As New SqlServerCe.SqlCeCommand
        Dim newCmdSelect As SqlServerCe.SqlCeDataReader

        ' With TableID 0 a key is generated as local MAX(TableID)+1: a max of 7 gives 8, and an
        ' empty table (MAX is NULL) leaves 0, so the result is 1. The new value stays in the
        ' field, so a second Insert_Local on the same instance reuses it unless TableID is reset
        ' to 0.
        If TableID = 0 Then
            newCmdMax.Connection = dbConnCE
            newCmdMax.CommandText = "SELECT MAX(TableID) as MAXID FROM mye_CustomData WHERE 1=1 "
            newCmdSelect = newCmdMax.ExecuteReader
            If newCmdSelect.Read Then
                If Not IsDBNull(newCmdSelect("MAXID")) Then
                    TableID = CLng(newCmdSelect("MAXID"))
                End If
            End If
            newCmdSelect.Close()
            newCmdSelect.Dispose()
            newCmdMax.Dispose()
            TableID = TableID + 1
        End If


        With newCmd
            .Connection = dbConnCE
            ' Numeric fields are concatenated into the SQL text as Long values; FieldName goes
            ' through a parameter after trimming and replacing apostrophes with spaces, and has to
            ' fit the nvarchar(40) column.
            .CommandText = "INSERT INTO mye_CustomData (TableID, RecID_DBCno,RecID_RECno,FieldName,bTransfer) VALUES (" & TableID & ", " & RecID_DBCno & "," & RecID_RECno & ",@FieldName," & bTransfer & ")"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FieldName", Replace(Trim(FieldName), "'", " ")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim newCmd As New SqlServerCe.SqlCeCommand

        With newCmd
            .Connection = dbConnCE
            ' The WHERE uses the instance's own TableID, so SET TableID writes back the same
            ' value; the key cannot be changed through this method.
            .CommandText = "UPDATE mye_CustomData SET TableID = " & TableID & ",RecID_DBCno = " & RecID_DBCno & ",RecID_RECno = " & RecID_RECno & ",FieldName = @FieldName,bTransfer = " & bTransfer & " WHERE TableID = " & TableID
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FieldName", Replace(Trim(FieldName), "'", " ")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()
        Dim newCmd As New SqlServerCe.SqlCeCommand

        With newCmd
            .Connection = dbConnCE
            ' Removes every local row with this TableID, not one MID.
            .CommandText = "DELETE FROM mye_CustomData WHERE TableID = " & TableID
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    Public Function Select_Local() As Boolean
        Dim newCmd As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader

        Dim fResult As Boolean = False

        ' With the local connection closed the function exits returning False; once it is open it
        ' returns True whether or not a row matched, and with no match the fields keep their
        ' previous values.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With newCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM mye_CustomData WHERE TableID = " & TableID
            rs = .ExecuteReader

            If rs.Read Then
                TableID = IfDBNull(rs("TableID"), 0)
                RecID_DBCno = IfDBNull(rs("RecID_DBCno"), 0)
                RecID_RECno = IfDBNull(rs("RecID_RECno"), 0)
                FieldName = IfDBNull(rs("FieldName"), "")


                ' bTransfer is read straight from the reader, without the IfDBNull default the
                ' other columns get.
                bTransfer = rs("bTransfer")
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With

        fResult = True

        Select_Local = fResult
    End Function

    Public Function Select_Online() As Boolean
        Dim newCmd As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader

        Dim fResult As Boolean = False

        Dim bCheckBaglanti As Boolean

        ' bCheckBaglanti is True when dbConn was already open; only when it was closed does this
        ' method open it and close it again at the end, so a caller's open connection is left
        ' open.
        If dbConn.State <> ConnectionState.Open Then
            bCheckBaglanti = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCheckBaglanti = True
        End If

        With newCmd
            .Connection = dbConn
            .CommandText = "SELECT TableID, RecID_DBCno,RecID_RECno,FieldName FROM mye_CustomData WHERE TableID = " & TableID
            rs = .ExecuteReader
            If rs.Read Then
                TableID = IfDBNull(rs("TableID"), 0)
                RecID_DBCno = IfDBNull(rs("RecID_DBCno"), 0)
                RecID_RECno = IfDBNull(rs("RecID_RECno"), 0)
                FieldName = IfDBNull(rs("FieldName"), "")
            End If
            rs.Close()
        End With

        fResult = True

        If Not bCheckBaglanti Then StopDBConn()

        Select_Online = fResult
    End Function

    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to hata, which closes an open reader, closes the connection if
        ' this call opened it, shows the error number and text, and returns False.
        On Error GoTo hata
        Dim fResult As Boolean = False

        Dim newCmd As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        Dim bCheckBaglanti As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bCheckBaglanti = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCheckBaglanti = True
        End If

        newCmd.Connection = dbConn
        Dim bYeniKayit As Boolean = True

        ' TableID 0 marks a record with no server key yet, so it is inserted; any other value
        ' updates the server row with that TableID.
        If TableID = 0 Then
            bYeniKayit = True
        Else
            bYeniKayit = False
        End If

        If bYeniKayit Then  'yeni kayıt ekleniyor
            With newCmd
                ' The column list leaves out TableID, so the server assigns it.
                .CommandText = "INSERT INTO mye_CustomData (RecID_DBCno,RecID_RECno,FieldName) VALUES (" & RecID_DBCno & "," & RecID_RECno & ",@FieldName)"
                .Parameters.Add(New SqlClient.SqlParameter("@FieldName", Replace(Trim(FieldName), "'", " ")))
                .ExecuteNonQuery()
            End With

            ' @@IDENTITY is read on the same open connection right after the insert. It becomes
            ' the instance's TableID, so later uploads update that row instead of inserting again.
            newCmd.CommandText = "select @@IDENTITY as RECid"
            rs = newCmd.ExecuteReader
            If rs.Read Then
                TableID = rs("RECid")
            End If
            rs.Close()

        Else 'var olan kaydı güncelliyoruz
            With newCmd
                .CommandText = "UPDATE mye_CustomData SET RecID_DBCno = " & RecID_DBCno & ",RecID_RECno = " & RecID_RECno & ",FieldName = @FieldName WHERE TableID = " & TableID
                .Parameters.Add(New SqlClient.SqlParameter("@FieldName", Replace(Trim(FieldName), "'", " ")))
                .ExecuteNonQuery()
            End With
        End If

        If Not bCheckBaglanti Then StopDBConn()

        ' Returning here leaves before the hata label, so the handler runs only on error.
        Return True

hata:
        If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        If Not bCheckBaglanti Then StopDBConn()
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim newCmd As New SqlClient.SqlCommand
        Dim upCmdCo As New SqlServerCe.SqlCeCommand
        Dim newCmdCO As New SqlServerCe.SqlCeCommand
        Dim rs As SqlClient.SqlDataReader

        Dim fResult As Boolean = False

        Dim bCheckBaglanti As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bCheckBaglanti = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCheckBaglanti = True
        End If

        ' Full mode empties the local table before copying. bOnlyModified mode instead queries the
        ' local table and may extend sFilter with a condition built by SQLDateTime.
        If Not bOnlyModified Then
            upCmdCo.Connection = dbConnCE
            upCmdCo.CommandText = "DELETE FROM mye_CustomData"
            upCmdCo.ExecuteNonQuery()
            upCmdCo.Dispose()
        Else

            Dim rsCO As SqlServerCe.SqlCeDataReader

            newCmdCO.Connection = dbConnCE

            newCmdCO.CommandText = "SELECT MAX() as MAX_EditDate FROM mye_CustomData WHERE 1=1 " & sFilter
            rsCO = newCmdCO.ExecuteReader

            If rsCO.Read Then
                If Not IsDBNull(rsCO("MAX_EditDate")) Then
                    sFilter = sFilter & " AND >=" & SQLDateTime((rsCO("MAX_EditDate"))) & " "
                End If
            End If
            rsCO.Close()
            rsCO.Dispose()
            newCmdCO.Dispose()
        End If


        newCmd.Connection = dbConn

        newCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM mye_CustomData WHERE 1=1 " & sFilter
        rs = newCmd.ExecuteReader
        ' These globals carry the total and current row counts for the copy and are reset to 0 at
        ' the start of each download.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If rs.Read Then
            glb_ProsesMaxRecord = IfDBNull(rs("ToplamKayit"), 0)
        End If
        rs.Close()

        newCmd.CommandText = "SELECT TableID, RecID_DBCno,RecID_RECno,FieldName FROM mye_CustomData  WHERE 1=1 " & sFilter
        newCmd.CommandText = newCmd.CommandText & "  ORDER BY TableID "

        rs = newCmd.ExecuteReader
        Dim NewCmdIns As SqlServerCe.SqlCeCommand


        Do While rs.Read
            glb_ProsesActiveRecord += 1
            ' The server TableID is copied into the field, so Insert_Local keeps it instead of
            ' generating one; only a NULL server TableID becomes 0 and gets a new MAX+1 key.
            TableID = IfDBNull(rs("TableID"), 0)
            RecID_DBCno = IfDBNull(rs("RecID_DBCno"), 0)
            RecID_RECno = IfDBNull(rs("RecID_RECno"), 0)
            FieldName = IfDBNull(rs("FieldName"), "")


            ' With an empty sFilter each row is inserted without a local lookup. With a filter
            ' each row is looked up locally by TableID, then updated if found or inserted
            ' otherwise.
            If sFilter = "" Then
                Insert_Local()
            Else
                Dim InsNew As Boolean = True
                NewCmdIns = New SqlServerCe.SqlCeCommand
                NewCmdIns.Connection = dbConnCE
                NewCmdIns.CommandText = "SELECT TableID FROM mye_CustomData WHERE TableID=" & TableID
                Dim rsIns As SqlServerCe.SqlCeDataReader
                rsIns = NewCmdIns.ExecuteReader()
                If rsIns.Read Then
                    InsNew = False
                End If
                rsIns.Close()
                rsIns.Dispose()
                NewCmdIns.Dispose()

                If InsNew Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If
            ' DoEvents lets the UI handle input during the loop, which is how glb_ProsesCanceled
            ' can become True. Cancelling stops the loop, but the function still returns True with
            ' the rows copied so far.
            Application.DoEvents()
            If glb_ProsesCanceled Then
                Exit Do
            End If
        Loop
        rs.Close()

        fResult = True
        If Not bCheckBaglanti Then StopDBConn()

        Download_All_FromServer = fResult
    End Function

    Public Sub DropTable()
        ' DROP TABLE runs only after INFORMATION_SCHEMA.TABLES shows the table exists, so on a
        ' database without it the call does nothing.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim newCmdTexist As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean = False

        With newCmdTexist
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='mye_CustomData'"
            rs = .ExecuteReader
            If rs.Read Then
                bTableExist = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With

        If bTableExist Then
            newCmdTexist = New SqlServerCe.SqlCeCommand
            With newCmdTexist
                .Connection = dbConnCE
                .CommandText = "DROP TABLE mye_CustomData"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    Public Sub New()
        ' With dbConnCE closed the existence check and creation are skipped, so the instance is
        ' built without making sure the local table exists.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub


        Dim newCmdTexist As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean = False

        With newCmdTexist
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='mye_CustomData'"
            rs = .ExecuteReader
            If rs.Read Then
                bTableExist = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With
        ' CreateTable_Local runs only when the table is missing, so building many instances still
        ' leaves a single table.
        If Not bTableExist Then
            CreateTable_Local()
        End If
    End Sub

End Class
