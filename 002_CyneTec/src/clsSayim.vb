Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports CyneTec.modMain
Imports CyneTec.modDefinitions
Imports CyneTec.modUtility
Imports CommDev.CommDev


Public Class clsSayim

    ' Properties
    Public nSayimID As Long = 0
    ''' <summary>
    ''' This date is also the fallback whenever a date column comes back as DBNull, so 1900-01-01 in
    ''' this field can mean either the default or a null in the database.
    ''' </summary>
    Public dtTarih As DateTime = DateSerial(1900, 1, 1)
    Public sAciklama As String = ""
    Public nDepo_No As Long = 0
    Public sDepo_Adi As String = ""
    ''' <summary>
    ''' Only the local table stores this field; the server queries in Select_Online, UploadToServer
    ''' and Download_All_FromServer never read or write it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Appended word for word after "WHERE 1=1" in Download_All_FromServer, so it must be empty or
    ''' begin with " AND ...". An empty value also makes the download loop insert rows without
    ''' checking whether they already exist.
    ''' </summary>
    Public sFilter As String = ""

    ' Memory Functions
    Public Function CreateTable_Local()
        Dim oCmd As New SqlCeCommand
        With oCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSayim(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                            "nSayimID INT DEFAULT 0  ," & _
                            "dtTarih DATETIME DEFAULT 0 ," & _
                            "sAciklama nVARCHAR(50)  DEFAULT ''," & _
                            "nDepo_No INT DEFAULT 0 ," & _
                            "sDepo_Adi nVARCHAR(50)  DEFAULT ''," & _
                            "bTransfer INT DEFAULT 0)"

            .ExecuteNonQuery()
            .Dispose()
        End With
        oCmd = Nothing
    End Function
    ''' <summary>
    ''' When nSayimID is 0, the next ID is MAX(nSayimID)+1 from the local table. For example, if the
    ''' table holds IDs 3 and 7, the new ID is 8; on an empty table MAX is DBNull, so the ID goes
    ''' from 0 to 1. A nonzero ID is inserted as given, which is how Download_All_FromServer keeps
    ''' server IDs.
    ''' </summary>
    Public Function Insert_Local()
        Dim oCmd As New SqlCeCommand
        Dim oCmdMaxID As New SqlCeCommand
        If nSayimID = 0 Then ' Otomatik ID atama
            With oCmdMaxID
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(nSayimID) as MAXID FROM tbSayim WHERE 1=1 "
                Dim oReader As SqlCeDataReader = .ExecuteReader
                If oReader.Read Then
                    If IsDBNull(oReader("MAXID")) = False Then
                        nSayimID = oReader("MAXID")
                    End If
                End If
                oReader.Close()
                oReader.Dispose()
                .Dispose()
            End With
            ' The increment runs after the reader is closed, and it runs even when MAX was DBNull,
            ' so a 0 ID always becomes at least 1.
            nSayimID = nSayimID + 1
        End If

        With oCmd
            .Connection = dbConnCE
            ' Text values are trimmed and apostrophes become spaces so they cannot end the SQL
            ' literal; "O'Neil" is stored as "O Neil". Update_Local and UploadToServer build their
            ' text the same way.
            .CommandText = "INSERT INTO tbSayim (nSayimID, dtTarih,sAciklama,nDepo_No,sDepo_Adi,bTransfer) VALUES (" & nSayimID & ", " & _
                            SQLDateTime(dtTarih) & ",'" & _
                            Replace(Trim(sAciklama), "'", " ") & "'," & _
                            nDepo_No & ",'" & _
                            Replace(Trim(sDepo_Adi), "'", " ") & "'," & _
                            bTransfer & _
                           ")"

            .ExecuteNonQuery()
            .Dispose()
        End With
        oCmd = Nothing
    End Function
    ''' <summary>
    ''' Finds the row by the current nSayimID and writes that same ID back, so this method cannot
    ''' change a row's ID. If no row matches, nothing changes and no error is raised.
    ''' </summary>
    Public Function Update_Local()
        Dim oCmd As New SqlCeCommand
        With oCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSayim SET " & _
                           "nSayimID = " & nSayimID & "," & _
                           "dtTarih = " & SQLDateTime(dtTarih) & "," & _
                           "sAciklama = '" & Replace(Trim(sAciklama), "'", " ") & "'," & _
                           "nDepo_No = " & nDepo_No & "," & _
                           "sDepo_Adi = '" & Replace(Trim(sDepo_Adi), "'", " ") & "' ," & _
                           "bTransfer = " & bTransfer & " " & _
                           "WHERE nSayimID = " & nSayimID
            .ExecuteNonQuery()
            .Dispose()
        End With
        oCmd = Nothing
    End Function
    ''' <summary>
    ''' Deletes every local row with this nSayimID, because the column is not unique.
    ''' </summary>
    Public Sub Delete_Local()
        Dim oCmd As New SqlCeCommand
        With oCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSayim WHERE nSayimID = " & nSayimID
            .ExecuteNonQuery()
            .Dispose()
        End With
        oCmd = Nothing
    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is closed. If no row matches, it still returns
    ''' True and the fields keep their previous values, so the return value does not show whether a
    ''' row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim oCmd As New SqlCeCommand
        Dim oReader As SqlCeDataReader
        Dim bRetVal As Boolean = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With oCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSayim WHERE nSayimID = " & nSayimID
            oReader = .ExecuteReader
            If oReader.Read Then
                nSayimID = IfDBNull(oReader("nSayimID"), 0)
                dtTarih = IfDBNull(oReader("dtTarih"), DateSerial(1900, 1, 1))
                sAciklama = IfDBNull(oReader("sAciklama"), "")
                nDepo_No = IfDBNull(oReader("nDepo_No"), 0)
                sDepo_Adi = IfDBNull(oReader("sDepo_Adi"), "")
                ' Read without the IfDBNull fallback; the column defaults to 0 when a row is
                ' inserted.
                bTransfer = oReader("bTransfer")
            End If
            oReader.Close()
            oReader.Dispose()
            .Dispose()
            bRetVal = True
        End With
        Return bRetVal
    End Function

    ' Server Functions
    Public Function Select_Online() As Boolean
        Dim oCmd As New SqlClient.SqlCommand
        Dim oReader As SqlClient.SqlDataReader
        Dim bRetVal As Boolean = False

        ' Records whether this method opened the server connection, so only a connection it opened
        ' gets closed.
        Dim dbConnLocalClosed As Boolean
        If dbConn.State <> ConnectionState.Open Then
            dbConnLocalClosed = True
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            dbConnLocalClosed = False
        End If

        With oCmd
            .Connection = dbConn
            .CommandText = "SELECT nSayimID, dtTarih,sAciklama,nDepo_No,sDepo_Adi FROM tbSayim WHERE nSayimID = " & nSayimID
            oReader = .ExecuteReader
            If oReader.Read Then
                nSayimID = IfDBNull(oReader("nSayimID"), 0)
                dtTarih = IfDBNull(oReader("dtTarih"), DateSerial(1900, 1, 1))
                sAciklama = IfDBNull(oReader("sAciklama"), "")
                nDepo_No = IfDBNull(oReader("nDepo_No"), 0)
                sDepo_Adi = IfDBNull(oReader("sDepo_Adi"), "")
            End If
            oReader.Close()
            bRetVal = True
        End With

        If dbConnLocalClosed = True Then StopDBConn()

        Return bRetVal
    End Function
    ''' <summary>
    ''' An nSayimID of 0 means the record is sent as an INSERT and then takes the server's identity
    ''' value. Any other ID is sent as an UPDATE of the server row with that ID, which includes IDs
    ''' assigned locally by Insert_Local. The local row is not changed here.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to hata, which closes a connection opened here, shows the error
        ' number and text, and returns False.
        On Error GoTo hata
        UploadToServer = False
        Dim oCmdOnline As New SqlClient.SqlCommand
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        Dim dbConnLocalClosed As Boolean
        If dbConn.State <> ConnectionState.Open Then
            dbConnLocalClosed = True
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            dbConnLocalClosed = False
        End If
        oCmdOnline.Connection = dbConn


        Dim bInsert As Boolean = True

        If nSayimID = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If

        'eğer sunucuda yok ise insert yap. ve yapılan insertin sunucudaki IDsini al.
        If bInsert = True Then
            With oCmdOnline
                .CommandText = "INSERT INTO tbSayim (dtTarih,sAciklama,nDepo_No,sDepo_Adi) VALUES (" & _
                                SQLDateTime(dtTarih) & ",'" & _
                                Replace(Trim(sAciklama), "'", " ") & "'," & _
                                nDepo_No & ",'" & _
                                Replace(Trim(sDepo_Adi), "'", " ") & "' )"
                .ExecuteNonQuery()
            End With

            ' Runs on the same connection as the INSERT, so @@IDENTITY returns the last identity
            ' generated in that session, including identities generated by triggers.
            oCmdOnline.CommandText = "select @@IDENTITY as RECid"
            Dim oReader5 As SqlClient.SqlDataReader = oCmdOnline.ExecuteReader
            If oReader5.Read Then
                nSayimID = oReader5("RECid")
            End If
            oReader5.Close()

        Else
            With oCmdOnline
                .CommandText = "UPDATE tbSayim SET " & _
                               "dtTarih = " & SQLDateTime(dtTarih) & "," & _
                               "sAciklama = '" & Replace(Trim(sAciklama), "'", " ") & "'," & _
                               "nDepo_No = " & nDepo_No & "," & _
                               "sDepo_Adi = '" & Replace(Trim(sDepo_Adi), "'", " ") & "' " & _
                               "WHERE nSayimID = " & nSayimID
                .ExecuteNonQuery()
            End With
        End If

        If dbConnLocalClosed = True Then
            StopDBConn()
        End If

        ' Return leaves the method before the hata label, so the success path never reaches the
        ' error handling.
        Return True
hata:
        UploadToServer = False
        If dbConnLocalClosed = True Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' In full mode (bOnlyModified False) the local table is emptied and every server row matching
    ''' sFilter is inserted. In the other mode each row updates a local row with the same ID or
    ''' inserts a new one. The instance fields act as a buffer for each row, so after the call they
    ''' hold the last row read.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim oCmdOnline As New SqlClient.SqlCommand
        Dim oCmd As New SqlCeCommand
        Dim oCmdCheck As New SqlCeCommand
        Dim bRetVal As Boolean = False
        Dim oReaderOnline As SqlClient.SqlDataReader
        Dim oReaderLocal As SqlCeDataReader

        Dim dbConnLocalClosed As Boolean
        If dbConn.State <> ConnectionState.Open Then
            dbConnLocalClosed = True
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            dbConnLocalClosed = False
        End If
        ' The local rows are deleted before the server is queried, so a failure later in the
        ' method leaves the local table empty.
        If bOnlyModified = False Then
            With oCmdCheck
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbSayim"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With oCmd
                .Connection = dbConnCE
                .CommandText = "SELECT MAX() as MAX_EditDate FROM tbSayim WHERE 1=1 " & sFilter
                oReaderLocal = .ExecuteReader
                If oReaderLocal.Read Then
                    If IsDBNull(oReaderLocal("MAX_EditDate")) = False Then sFilter = sFilter & " AND " & ">=" & SQLDateTime(oReaderLocal("MAX_EditDate")) & " "
                End If
                oReaderLocal.Close()
                oReaderLocal.Dispose()
                .Dispose()
            End With
        End If

        oCmdOnline.Connection = dbConn
        ' The count sets the progress maximum, and glb_ProsesActiveRecord counts each row as it is
        ' processed.
        oCmdOnline.CommandText = "SELECT COUNT(*) ToplamKayit FROM tbSayim WHERE 1=1 " & sFilter
        oReaderOnline = oCmdOnline.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If oReaderOnline.Read Then
            glb_ProsesMaxRecord = IfDBNull(oReaderOnline("ToplamKayit"), 0)
        End If
        oReaderOnline.Close()
        oCmdOnline.CommandText = "SELECT nSayimID, dtTarih,sAciklama,nDepo_No,sDepo_Adi FROM tbSayim  WHERE 1=1 " & sFilter
        ' The ORDER BY makes rows arrive in ascending ID order.
        oCmdOnline.CommandText &= "  ORDER BY nSayimID "
        oReaderOnline = oCmdOnline.ExecuteReader
        Do While oReaderOnline.Read
            glb_ProsesActiveRecord += 1
            nSayimID = IfDBNull(oReaderOnline("nSayimID"), 0)
            dtTarih = IfDBNull(oReaderOnline("dtTarih"), DateSerial(1900, 1, 1))
            sAciklama = IfDBNull(oReaderOnline("sAciklama"), "")
            nDepo_No = IfDBNull(oReaderOnline("nDepo_No"), 0)
            sDepo_Adi = IfDBNull(oReaderOnline("sDepo_Adi"), "")

            ' With no filter the local table has been cleared in full mode, so rows are inserted
            ' directly. A server ID that reads as DBNull becomes 0, and Insert_Local then gives it
            ' MAX+1.
            If sFilter = "" Then
                Insert_Local()
            Else
                Dim bInsert As Boolean = True
                oCmdCheck = New SqlCeCommand
                oCmdCheck.Connection = dbConnCE
                ' Checks whether the local table already has this server ID to choose between
                ' Insert_Local and Update_Local.
                oCmdCheck.CommandText = "SELECT nSayimID FROM tbSayim WHERE nSayimID=" & nSayimID
                Dim oReaderLocalCheck As SqlCeDataReader
                oReaderLocalCheck = oCmdCheck.ExecuteReader
                If oReaderLocalCheck.Read Then
                    bInsert = False
                End If
                oReaderLocalCheck.Close()
                oReaderLocalCheck.Dispose()
                oCmdCheck.Dispose()

                If bInsert = True Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If

            ' DoEvents lets the UI repaint and react during a long loop. Cancellation is checked
            ' once per row, so stopping leaves the rows processed so far in place.
            Application.DoEvents()
            If glb_ProsesCanceled Then Exit Do
        Loop
        oReaderOnline.Close()

        ' True is returned even when the loop ended through cancellation.
        bRetVal = True
        If dbConnLocalClosed = True Then StopDBConn()

        Return bRetVal
    End Function

    ' Maintanance Functions
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim oCmd As New SqlCeCommand
        Dim bTableExists As Boolean = False

        With oCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSayim'"
            Dim oReader As SqlCeDataReader = .ExecuteReader
            If oReader.Read Then
                bTableExists = True
            End If
            oReader.Close()
            oReader.Dispose()
            .Dispose()
        End With

        If bTableExists = True Then
            oCmd = New SqlCeCommand
            With oCmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbSayim"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    ' Constructor Functions
    Public Sub New()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExists As Boolean = False

        Dim oCmd As New SqlCeCommand
        With oCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSayim'"
            Dim oReader As SqlCeDataReader = .ExecuteReader
            If oReader.Read Then
                bTableExists = True
            End If
            oReader.Close()
            oReader.Dispose()
            .Dispose()
        End With

        If bTableExists = False Then
            CreateTable_Local()
        End If
    End Sub

End Class
