''' <summary>
''' Holds one record of the DOVIZ_KURLARI table in public fields and moves it between a local SQL
''' Server CE table (through dbConnCE) and a SQL Server table (through dbConn). Every method reads
''' or overwrites the same instance fields, so the fields always hold the record most recently read,
''' written or downloaded. The constructor creates the local table when it is missing, which the
''' local methods rely on. The *_Local methods and Select_Online address a row by dov_RECno.
''' UploadToServer inserts or updates on the server, and Download_All_FromServer refills the local
''' table row by row by calling Insert_Local or Update_Local.
''' </summary>
Public Class clsDOVIZ_KURLARI

    ''' <summary>
    ''' Key used by every WHERE clause, locally and on the server. Zero means the record has no
    ''' number yet: Insert_Local then assigns local MAX+1, and UploadToServer inserts a new server
    ''' row and takes the number the server assigns.
    ''' </summary>
    Public dov_RECno As Long
    Public dov_RECid_DBCno As Int32
    Public dov_RECid_RECno As Long
    Public dov_SpecRecNo As Long
    Public dov_iptal As Long
    Public dov_fileid As Int32
    Public dov_hidden As Long
    Public dov_kilitli As Long
    Public dov_degisti As Long
    Public dov_checksum As Long
    Public dov_create_user As Int32
    Public dov_create_date As Date
    Public dov_lastup_user As Int32
    Public dov_lastup_date As Date
    Public dov_special1 As String
    Public dov_special2 As String
    Public dov_special3 As String
    ''' <summary>
    ''' Byte, so this field holds only 0 to 255, although both tables store the column as INT.
    ''' </summary>
    Public dov_no As Byte
    Public dov_tarih As Date
    Public dov_fiyat1 As Double
    Public dov_fiyat2 As Double
    Public dov_fiyat3 As Double
    Public dov_fiyat4 As Double
    
    ''' <summary>
    ''' Exists only in the local table: no server statement reads or writes it, so a download keeps
    ''' whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' Appended as is after "WHERE 1=1" in Download_All_FromServer, so it must be empty or start
    ''' with a condition such as " AND ...".
    ''' </summary>
    Public sFilter As String
    ''' <summary>
    ''' Called from New only after the existence check, because running CREATE TABLE on an existing
    ''' table raises an error from the database engine.
    ''' </summary>
    Public Function CreateTable_Local()
        'DOVIZ_KURLARI
        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal
            .Connection = dbConnCE
            ' MID is an identity primary key that no field maps to, while dov_RECno is a plain INT
            ' column, so the local table does not enforce unique record numbers. The Long fields
            ' are stored as INT, and the three special columns hold at most four characters.
            .CommandText = "CREATE TABLE DOVIZ_KURLARI" & _
                           "(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                           "dov_RECno INT DEFAULT 0  ," & _
                           "dov_RECid_DBCno INT DEFAULT 0 ," & _
                           "dov_RECid_RECno INT DEFAULT 0 ," & _
                           "dov_SpecRecNo INT DEFAULT 0 ," & _
                           "dov_iptal INT DEFAULT 0 ," & _
                           "dov_fileid INT DEFAULT 0 ," & _
                           "dov_hidden INT DEFAULT 0 ," & _
                           "dov_kilitli INT DEFAULT 0  ," & _
                           "dov_degisti INT DEFAULT 0 ," & _
                           "dov_checksum INT DEFAULT 0 ," & _
                           "dov_create_user INT DEFAULT 0 ," & _
                           "dov_create_date DATETIME DEFAULT 0 ," & _
                           "dov_lastup_user INT DEFAULT 0 ," & _
                           "dov_lastup_date DATETIME DEFAULT 0 ," & _
                           "dov_special1 nVARCHAR(4)  DEFAULT '' ," & _
                           "dov_special2 nVARCHAR(4)  DEFAULT ''," & _
                           "dov_special3 nVARCHAR(4)  DEFAULT ''," & _
                           "dov_no INT DEFAULT 0 ," & _
                           "dov_tarih DATETIME DEFAULT 0 ," & _
                           "dov_fiyat1 FLOAT DEFAULT 0 ," & _
                           "dov_fiyat2 FLOAT DEFAULT 0 ," & _
                           "dov_fiyat3 FLOAT DEFAULT 0  ," & _
                           "dov_fiyat4 FLOAT DEFAULT 0 ," & _
                           "bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row. When dov_RECno is 0, it first takes the next
    ''' number from the local table. For example, with local rows numbered 3 and 7, MAX returns 7
    ''' and the record gets 8.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim cmdInsert As New SqlServerCe.SqlCeCommand
        'Artýþ deðerini al
        If dov_RECno = 0 Then

            With cmdInsert
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dov_RECno) as MAXID FROM DOVIZ_KURLARI WHERE 1=1 "
                Dim ReadRec As SqlServerCe.SqlCeDataReader

                ReadRec = .ExecuteReader()

                ' On an empty table MAX returns NULL, so dov_RECno stays 0 and the increment below
                ' makes it 1.
                If ReadRec.Read = True Then
                    If Not IsDBNull(ReadRec.Item("MAXID")) Then dov_RECno = CLng(ReadRec.Item("MAXID"))
                End If
                ReadRec.Close()
                ReadRec.Dispose()
                .Dispose()

                dov_RECno = dov_RECno + 1

            End With

        End If
        With cmdLocal
            .Connection = dbConnCE
            ' Every value is built into the SQL text. The strings are trimmed and each single
            ' quote becomes a space so the quoted literal stays closed; for example, "O'K" is
            ' written as "O K". Dates go through SQLDateTime and Doubles through CommaToPoint
            ' before being joined into the statement.
            .CommandText = "INSERT INTO DOVIZ_KURLARI " & _
             "(dov_RECno, " & _
             "dov_RECid_DBCno," & _
             "dov_RECid_RECno," & _
             "dov_SpecRecNo," & _
             "dov_iptal," & _
             "dov_fileid," & _
             "dov_hidden," & _
             "dov_kilitli, " & _
             "dov_degisti," & _
             "dov_checksum," & _
             "dov_create_user," & _
             "dov_create_date," & _
             "dov_lastup_user," & _
             "dov_lastup_date," & _
             "dov_special1, " & _
             "dov_special2," & _
             "dov_special3," & _
             "dov_no," & _
             "dov_tarih," & _
             "dov_fiyat1," & _
             "dov_fiyat2," & _
             "dov_fiyat3, " & _
             "dov_fiyat4," & _
             "bTransfer) " & _
             "VALUES (" & _
              dov_RECno & ", " & _
              dov_RECid_DBCno & "," & _
              dov_RECid_RECno & "," & _
              dov_SpecRecNo & "," & _
              dov_iptal & "," & _
              dov_fileid & "," & _
              dov_hidden & "," & _
              dov_kilitli & ", " & _
              dov_degisti & "," & _
              dov_checksum & "," & _
              dov_create_user & "," & _
             SQLDateTime(dov_create_date) & "," & _
             dov_lastup_user & "," & _
             SQLDateTime(dov_lastup_date) & ",'" & _
             Replace(Trim(dov_special1), "'", " ") & "', '" & _
             Replace(Trim(dov_special2), "'", " ") & "','" & _
             Replace(Trim(dov_special3), "'", " ") & "'," & _
             Me.dov_no & "," & _
             SQLDateTime(dov_tarih) & "," & _
              CommaToPoint(dov_fiyat1) & "," & _
              CommaToPoint(dov_fiyat2) & "," & _
              CommaToPoint(dov_fiyat3) & ", " & _
              CommaToPoint(dov_fiyat4) & "," & _
             Me.bTransfer & ")"
            ' No duplicate check is made: a non-zero dov_RECno that already exists locally adds a
            ' second row with the same number, and Update_Local and Delete_Local, which match on
            ' dov_RECno, then act on every such row.
            .ExecuteNonQuery()
            .Dispose()

        End With
    End Function

    ''' <summary>
    ''' Overwrites every column, bTransfer included, of all local rows whose dov_RECno equals the
    ''' field. If no row matches, nothing changes and no error is raised, so callers that need the
    ''' row to exist must check first, as Download_All_FromServer does.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        'Local veri tabanýndaki kaydý güncelle'
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "UPDATE DOVIZ_KURLARI SET " & _
             "dov_RECno = " & dov_RECno & "," & _
             "dov_RECid_DBCno = " & dov_RECid_DBCno & "," & _
             "dov_RECid_RECno = " & dov_RECid_RECno & "," & _
             "dov_SpecRecNo = " & dov_SpecRecNo & "," & _
             "dov_iptal = " & dov_iptal & "," & _
             "dov_fileid = " & dov_fileid & "," & _
             "dov_hidden = " & dov_hidden & "," & _
             "dov_kilitli = " & dov_kilitli & "," & _
             "dov_degisti = " & dov_degisti & "," & _
             "dov_checksum = " & dov_checksum & "," & _
             "dov_create_user = " & dov_create_user & "," & _
             "dov_create_date = " & SQLDateTime(dov_create_date) & "," & _
             "dov_lastup_user = " & dov_lastup_user & "," & _
             "dov_lastup_date = " & SQLDateTime(dov_lastup_date) & "," & _
             "dov_special1 = '" & Replace(Trim(dov_special1), "'", " ") & "'," & _
             "dov_special2 = '" & Replace(Trim(dov_special2), "'", " ") & "'," & _
             "dov_special3 = '" & Replace(Trim(dov_special3), "'", " ") & "'," & _
             "dov_no = " & Me.dov_no & "," & _
             "dov_tarih = " & SQLDateTime(dov_tarih) & "," & _
             "dov_fiyat1 = " & CommaToPoint(dov_fiyat1) & "," & _
             "dov_fiyat2 = " & CommaToPoint(dov_fiyat2) & "," & _
             "dov_fiyat3 = " & CommaToPoint(dov_fiyat3) & "," & _
             "dov_fiyat4 = " & CommaToPoint(dov_fiyat4) & " " & _
             ",bTransfer = " & Me.bTransfer & " " & _
             "WHERE dov_RECno = " & dov_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Removes all local rows carrying the current dov_RECno. A value of 0 matches only rows stored
    ''' with 0.
    ''' </summary>
    Public Sub Delete_Local()
        'Local veri tabanýndaki kaydý sil'
        Dim cmdLocal As New SqlServerCe.SqlCeCommand


        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "DELETE FROM DOVIZ_KURLARI WHERE dov_RECno = " & Me.dov_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row numbered dov_RECno into the fields. It returns False only when the local
    ''' connection is not open; it returns True even when no row matches, and then leaves every
    ''' field unchanged.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim ReadRec As SqlServerCe.SqlCeDataReader
        Dim bReturn As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        'Local veri tabanýndaki kaydý oku'
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM DOVIZ_KURLARI WHERE dov_RECno = " & Me.dov_RECno
            ReadRec = .ExecuteReader()

            If ReadRec.Read = True Then
                dov_RECno = IfDBNull(ReadRec.Item("dov_RECno"), 0)
                dov_RECid_DBCno = IfDBNull(ReadRec.Item("dov_RECid_DBCno"), 0)
                dov_RECid_RECno = IfDBNull(ReadRec.Item("dov_RECid_RECno"), 0)
                dov_SpecRecNo = IfDBNull(ReadRec.Item("dov_SpecRecNo"), 0)
                dov_iptal = IfDBNull(ReadRec.Item("dov_iptal"), 0)
                dov_fileid = IfDBNull(ReadRec.Item("dov_fileid"), 0)
                dov_hidden = IfDBNull(ReadRec.Item("dov_hidden"), 0)
                dov_kilitli = IfDBNull(ReadRec.Item("dov_kilitli"), 0)
                dov_degisti = IfDBNull(ReadRec.Item("dov_degisti"), 0)
                dov_checksum = IfDBNull(ReadRec.Item("dov_checksum"), 0)
                dov_create_user = IfDBNull(ReadRec.Item("dov_create_user"), 0)
                ' A NULL date becomes 1 January 1900, the same value the constructor uses as an
                ' empty date.
                dov_create_date = IfDBNull(ReadRec.Item("dov_create_date"), DateSerial(1900, 1, 1))
                dov_lastup_user = IfDBNull(ReadRec.Item("dov_lastup_user"), 0)
                dov_lastup_date = IfDBNull(ReadRec.Item("dov_lastup_date"), DateSerial(1900, 1, 1))
                dov_special1 = IfDBNull(ReadRec.Item("dov_special1"), "")
                dov_special2 = IfDBNull(ReadRec.Item("dov_special2"), "")
                dov_special3 = IfDBNull(ReadRec.Item("dov_special3"), "")
                dov_no = IfDBNull(ReadRec.Item("dov_no"), 0)
                dov_tarih = IfDBNull(ReadRec.Item("dov_tarih"), DateSerial(1900, 1, 1))
                dov_fiyat1 = IfDBNull(ReadRec.Item("dov_fiyat1"), 0)
                dov_fiyat2 = IfDBNull(ReadRec.Item("dov_fiyat2"), 0)
                dov_fiyat3 = IfDBNull(ReadRec.Item("dov_fiyat3"), 0)
                dov_fiyat4 = IfDBNull(ReadRec.Item("dov_fiyat4"), 0)
                ' Unlike the other columns, this one is read without a NULL default.
                Me.bTransfer = ReadRec.Item("bTransfer")
            End If
            ReadRec.Close()
            ReadRec.Dispose()
            .Dispose()

            bReturn = True
        End With

        Return bReturn
    End Function

    ''' <summary>
    ''' Loads the server row numbered dov_RECno into the fields. bTransfer is not selected, so it
    ''' keeps its value. It returns False without reading if the server connection cannot be opened,
    ''' and True whether or not a row matched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdMs As New SqlClient.SqlCommand
        Dim ReadRec As SqlClient.SqlDataReader
        Dim bReturn As Boolean = False
        ' True when dbConn was already open before this call, so the call must leave it open;
        ' False when this call opened it and must close it again.
        Dim bPropStartCon As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bPropStartCon = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bPropStartCon = True
        End If

        With cmdMs
            .Connection = dbConn
            .CommandText = "SELECT dov_RECno, dov_RECid_DBCno,dov_RECid_RECno,dov_SpecRecNo,dov_iptal,dov_fileid,dov_hidden,dov_kilitli, " & _
                           "dov_degisti,dov_checksum,dov_create_user,dov_create_date,dov_lastup_user,dov_lastup_date,dov_special1, " & _
                           "dov_special2,dov_special3,dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3, " & _
                           "dov_fiyat4 " & _
                           "FROM DOVIZ_KURLARI WHERE dov_RECno = " & Me.dov_RECno
            ReadRec = .ExecuteReader()

            If ReadRec.Read = True Then
                dov_RECno = IfDBNull(ReadRec.Item("dov_RECno"), 0)
                dov_RECid_DBCno = IfDBNull(ReadRec.Item("dov_RECid_DBCno"), 0)
                dov_RECid_RECno = IfDBNull(ReadRec.Item("dov_RECid_RECno"), 0)
                dov_SpecRecNo = IfDBNull(ReadRec.Item("dov_SpecRecNo"), 0)
                dov_iptal = IfDBNull(ReadRec.Item("dov_iptal"), 0)
                dov_fileid = IfDBNull(ReadRec.Item("dov_fileid"), 0)
                dov_hidden = IfDBNull(ReadRec.Item("dov_hidden"), 0)
                dov_kilitli = IfDBNull(ReadRec.Item("dov_kilitli"), 0)
                dov_degisti = IfDBNull(ReadRec.Item("dov_degisti"), 0)
                dov_checksum = IfDBNull(ReadRec.Item("dov_checksum"), 0)
                dov_create_user = IfDBNull(ReadRec.Item("dov_create_user"), 0)
                dov_create_date = IfDBNull(ReadRec.Item("dov_create_date"), DateSerial(1900, 1, 1))
                dov_lastup_user = IfDBNull(ReadRec.Item("dov_lastup_user"), 0)
                dov_lastup_date = IfDBNull(ReadRec.Item("dov_lastup_date"), DateSerial(1900, 1, 1))
                dov_special1 = IfDBNull(ReadRec.Item("dov_special1"), "")
                dov_special2 = IfDBNull(ReadRec.Item("dov_special2"), "")
                dov_special3 = IfDBNull(ReadRec.Item("dov_special3"), "")
                dov_no = IfDBNull(ReadRec.Item("dov_no"), 0)
                dov_tarih = IfDBNull(ReadRec.Item("dov_tarih"), DateSerial(1900, 1, 1))
                dov_fiyat1 = IfDBNull(ReadRec.Item("dov_fiyat1"), 0)
                dov_fiyat2 = IfDBNull(ReadRec.Item("dov_fiyat2"), 0)
                dov_fiyat3 = IfDBNull(ReadRec.Item("dov_fiyat3"), 0)
                dov_fiyat4 = IfDBNull(ReadRec.Item("dov_fiyat4"), 0)
            End If
            ReadRec.Close()

            ' Set even when Read found no row, so True only means the query ran.
            bReturn = True

        End With

        ' Closes the server connection only if this call opened it, so a caller that opened it for
        ' several operations keeps it.
        If bPropStartCon = False Then
            StopDBConn()
        End If

        Return bReturn

    End Function

    ''' <summary>
    ''' Sends the current fields to the server. A dov_RECno of 0 inserts a new row; any other value
    ''' updates the server row with that number. Any runtime error jumps to Error_, which returns
    ''' False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo Error_

        Dim bReturn As Boolean = False
        Dim cmdMs As New SqlClient.SqlCommand
        Dim bPropStartCon As Boolean

        Dim ReadRec As SqlClient.SqlDataReader

        ' Refuses to run, returning False, unless the local connection is open.
        If dbConnCE.State <> ConnectionState.Open Then MsgBox("Yerel veri tabanı bağlantısı yok!") : Exit Function

        If dbConn.State <> ConnectionState.Open Then
            bPropStartCon = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bPropStartCon = True
        End If

        cmdMs.Connection = dbConn
        'SUNUCUDA GÜNCELLE'
        With cmdMs
            Dim bInsertRec As Boolean = True
            If dov_RECno = 0 Then
                bInsertRec = True
            Else
                bInsertRec = False
            End If
            'YOKSA EKLE, VARSA GÜNCELLE' sql'den'
            If bInsertRec Then

                ' dov_RECno is left out so the server assigns it. Creator and last-update user are
                ' set to glb_User_no and both dates to GETDATE(); the field values for these four
                ' columns are ignored.
                .CommandText = "INSERT INTO DOVIZ_KURLARI " & _
                               "(dov_RECid_DBCno,dov_RECid_RECno,dov_SpecRecNo,dov_iptal,dov_fileid,dov_hidden,dov_kilitli, " & _
                               "dov_degisti,dov_checksum,dov_create_user,dov_create_date,dov_lastup_user,dov_lastup_date,dov_special1, " & _
                               "dov_special2,dov_special3,dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3, " & _
                               "dov_fiyat4) " & _
                                    "VALUES (" & _
                                     dov_RECid_DBCno & "," & _
                                     dov_RECid_RECno & "," & _
                                     dov_SpecRecNo & "," & _
                                     dov_iptal & "," & _
                                     dov_fileid & "," & _
                                     dov_hidden & "," & _
                                     dov_kilitli & "," & _
                                     dov_degisti & "," & _
                                     dov_checksum & "," & _
                                     glb_User_no & ", GETDATE()," & _
                                     glb_User_no & ",GETDATE(),'" & _
                                     Replace(Trim(dov_special1), "'", " ") & "','" & _
                                     Replace(Trim(dov_special2), "'", " ") & "','" & _
                                     Replace(Trim(dov_special3), "'", " ") & "'," & _
                                     Me.dov_no & "," & _
                                     SQLDateTime(dov_tarih) & "," & _
                                     CommaToPoint(dov_fiyat1) & "," & _
                                     CommaToPoint(dov_fiyat2) & ", " & _
                                     CommaToPoint(dov_fiyat3) & "," & _
                                     CommaToPoint(dov_fiyat4) & " )"
                .ExecuteNonQuery()
                '2.ASAMA EKLENEN KAYDIN DBCno VE RECnoSUNU REC OLARAK GUNCELLE
                .CommandText = "UPDATE DOVIZ_KURLARI SET dov_RECid_RECno=dov_RECno WHERE dov_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                'sunucuya eklenen kaydýn MsID'sini öðren'
                .CommandText = "select @@IDENTITY as RECid"
                ReadRec = .ExecuteReader()

                If ReadRec.Read Then
                    dov_RECno = ReadRec.Item("RECid")
                End If

                ReadRec.Close()
            Else
                'sql'i localdeki kayýt ile güncelle'
                .CommandText = "UPDATE DOVIZ_KURLARI SET " & _
                               "dov_RECid_DBCno = " & dov_RECid_DBCno & "," & _
                               "dov_RECid_RECno = " & dov_RECid_RECno & "," & _
                               "dov_SpecRecNo = " & dov_SpecRecNo & "," & _
                               "dov_iptal = " & dov_iptal & "," & _
                               "dov_fileid = " & dov_fileid & "," & _
                               "dov_hidden = " & dov_hidden & "," & _
                               "dov_kilitli = " & dov_kilitli & "," & _
                               "dov_degisti = " & dov_degisti & "," & _
                               "dov_checksum = " & dov_checksum & "," & _
                               "dov_create_user = " & dov_create_user & "," & _
                               "dov_lastup_user = " & dov_lastup_user & "," & _
                               "dov_lastup_date = GETDATE()," & _
                               "dov_special1 = '" & Replace(Trim(dov_special1), "'", " ") & "'," & _
                               "dov_special2 = '" & Replace(Trim(dov_special2), "'", " ") & "'," & _
                               "dov_special3 = '" & Replace(Trim(dov_special3), "'", " ") & "'," & _
                               "dov_no = " & Me.dov_no & "," & _
                               "dov_tarih = " & SQLDateTime(dov_tarih) & "," & _
                               "dov_fiyat1 = " & CommaToPoint(dov_fiyat1) & "," & _
                               "dov_fiyat2 = " & CommaToPoint(dov_fiyat2) & "," & _
                               "dov_fiyat3 = " & CommaToPoint(dov_fiyat3) & "," & _
                               "dov_fiyat4 = " & CommaToPoint(dov_fiyat4) & " " & _
                               "WHERE dov_RECno = " & dov_RECno
                ' A dov_RECno with no matching server row updates nothing and still returns True.
                .ExecuteNonQuery()
            End If

        End With

        If bPropStartCon = False Then
            StopDBConn()
        End If

        ' Returns here so the success path never falls into the error handler below.
        Return True

' Reached only through On Error. It closes any open reader, closes the server connection only if
' this call opened it, shows the error number and text, and returns False.
Error_:
        bReturn = False
        If ReadRec IsNot Nothing AndAlso Not ReadRec.IsClosed Then ReadRec.Close()
        If bPropStartCon = False AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()

        MsgBox("Hata:" & Err().Number & "-" & Err().Description)

        Return bReturn
    End Function

    ''' <summary>
    ''' Fills the local table from the server rows that match sFilter. In full mode it empties the
    ''' local table first and then inserts. With bOnlyModified it fetches only rows changed at or
    ''' after the newest local dov_lastup_date, updating rows that exist and inserting the rest. It
    ''' returns True when the loop ends, including after a cancel.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmdMs As New SqlClient.SqlCommand
        Dim cmdData As New SqlServerCe.SqlCeCommand
        Dim cmdTemp As New SqlServerCe.SqlCeCommand

        Dim ReadRec As SqlClient.SqlDataReader
        Dim ReadData As SqlServerCe.SqlCeDataReader
        Dim ReadTemp As SqlServerCe.SqlCeDataReader

        Dim bNewRec As Boolean
        ' Copied so the date condition added below changes only this call's server query, not
        ' sFilter itself.
        Dim sQueryFilter As String = sFilter
        Dim bReturn As Boolean = False
        Dim bPropStartCon As Boolean

        'SUNUCUYA BAGLAN'
        If dbConn.State <> ConnectionState.Open Then
            bPropStartCon = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bPropStartCon = True
        End If

        'YEREL TABLODAKÝ KAYNITLARI SIL'
        If bOnlyModified = False Then
            With cmdTemp
                .Connection = dbConnCE
                ' Deletes every local row, not only the ones matching sFilter, before rows
                ' matching sFilter are fetched back.
                .CommandText = "DELETE FROM DOVIZ_KURLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With cmdData
                .Connection = dbConnCE
                ' sFilter limits the local MAX to the same subset that will be fetched. If no
                ' local row matches, MAX is NULL and no date condition is added, so every matching
                ' server row is fetched.
                .CommandText = "SELECT MAX(dov_lastup_date) as MAX_EditDate FROM DOVIZ_KURLARI WHERE 1=1 " & sFilter
                ReadTemp = .ExecuteReader()
                If ReadTemp.Read() Then
                    If Not IsDBNull(ReadTemp.Item("MAX_EditDate")) Then
                        ' Uses >= so rows edited at the same moment as the newest local row are
                        ' fetched again. For example, with a local maximum of 10:00, server rows
                        ' stamped 10:00 are found locally and updated, and rows stamped 10:05 are
                        ' inserted.
                        sQueryFilter += " AND dov_lastup_date>=" & SQLDateTime(ReadTemp.Item("MAX_EditDate")) & " "
                    End If
                End If
                ReadTemp.Close()
                ReadTemp.Dispose()
                .Dispose()
            End With
        End If
        'SERVERDAKI KAYITLARI TARA'
        'KAYDI SQL'den al, LOCAL'dekini UPDATE et, ' 
        'yoksa insert et LOCALE' 
        cmdMs.Connection = dbConn
        ' The count sets glb_ProsesMaxRecord, and glb_ProsesActiveRecord then counts up by one per
        ' fetched row, so the two globals together give the progress of the loop.
        cmdMs.CommandText = "SELECT COUNT(*) ToplamKayit " & _
                            "FROM MikroDB_V12..DOVIZ_KURLARI " & _
                            "WHERE 1=1 " & sQueryFilter
        ReadRec = cmdMs.ExecuteReader

        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If ReadRec.Read = True Then
            glb_ProsesMaxRecord = IfDBNull(ReadRec.Item("ToplamKayit"), 0)
        End If

        ReadRec.Close()

        cmdMs.CommandText = "SELECT dov_RECno, dov_RECid_DBCno,dov_RECid_RECno,dov_SpecRecNo,dov_iptal,dov_fileid,dov_hidden,dov_kilitli, " & _
                            "dov_degisti,dov_checksum,dov_create_user,dov_create_date,dov_lastup_user,dov_lastup_date,dov_special1, " & _
                            "dov_special2,dov_special3,dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3, " & _
                            "dov_fiyat4 " & _
                            "FROM MikroDB_V12..DOVIZ_KURLARI  WHERE 1=1 " & sQueryFilter
        ' Rows arrive oldest edit first, so a cancelled run leaves the local table with the oldest
        ' changes, and a later bOnlyModified run continues from the newest of those.
        cmdMs.CommandText += "  ORDER BY dov_lastup_date,dov_RECno "

        ReadRec = cmdMs.ExecuteReader

        ' Each server row overwrites the instance fields before they are written locally, so after
        ' the loop the fields hold the last row read.
        Do While ReadRec.Read
            glb_ProsesActiveRecord += 1
            dov_RECno = IfDBNull(ReadRec.Item("dov_RECno"), 0)
            dov_RECid_DBCno = IfDBNull(ReadRec.Item("dov_RECid_DBCno"), 0)
            dov_RECid_RECno = IfDBNull(ReadRec.Item("dov_RECid_RECno"), 0)
            dov_SpecRecNo = IfDBNull(ReadRec.Item("dov_SpecRecNo"), 0)
            dov_iptal = IfDBNull(ReadRec.Item("dov_iptal"), 0)
            dov_fileid = IfDBNull(ReadRec.Item("dov_fileid"), 0)
            dov_hidden = IfDBNull(ReadRec.Item("dov_hidden"), 0)
            dov_kilitli = IfDBNull(ReadRec.Item("dov_kilitli"), 0)
            dov_degisti = IfDBNull(ReadRec.Item("dov_degisti"), 0)
            dov_checksum = IfDBNull(ReadRec.Item("dov_checksum"), 0)
            dov_create_user = IfDBNull(ReadRec.Item("dov_create_user"), 0)
            dov_create_date = IfDBNull(ReadRec.Item("dov_create_date"), DateSerial(1900, 1, 1))
            dov_lastup_user = IfDBNull(ReadRec.Item("dov_lastup_user"), 0)
            dov_lastup_date = IfDBNull(ReadRec.Item("dov_lastup_date"), DateSerial(1900, 1, 1))
            dov_special1 = IfDBNull(ReadRec.Item("dov_special1"), "")
            dov_special2 = IfDBNull(ReadRec.Item("dov_special2"), "")
            dov_special3 = IfDBNull(ReadRec.Item("dov_special3"), "")
            dov_no = IfDBNull(ReadRec.Item("dov_no"), 0)
            dov_tarih = IfDBNull(ReadRec.Item("dov_tarih"), DateSerial(1900, 1, 1))
            dov_fiyat1 = IfDBNull(ReadRec.Item("dov_fiyat1"), 0)
            dov_fiyat2 = IfDBNull(ReadRec.Item("dov_fiyat2"), 0)
            dov_fiyat3 = IfDBNull(ReadRec.Item("dov_fiyat3"), 0)
            dov_fiyat4 = IfDBNull(ReadRec.Item("dov_fiyat4"), 0)

            'kaydýn server'dan gelmesi
            If sQueryFilter = "" Then
                ' dov_RECno comes from the server and is non-zero, so Insert_Local keeps it
                ' instead of generating a new number.
                Insert_Local()
                GoTo NextRec
            End If
            'yereli kontrol et
            bNewRec = True
            cmdTemp = New SqlServerCe.SqlCeCommand
            With cmdTemp
                .Connection = dbConnCE
                ' Looks up whether a local row with this number exists, to choose between insert
                ' and update.
                .CommandText = "SELECT dov_RECno FROM DOVIZ_KURLARI WHERE dov_RECno=" & dov_RECno
                ReadData = .ExecuteReader()
                If ReadData.Read Then
                    bNewRec = False
                End If
                ReadData.Close()
                ReadData.Dispose()
                .Dispose()

                'varsa güncelle, LOCAL'dekini UPDATE et, ' 
                'yoksa insert et LOCALE' 
                If bNewRec Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End With

NextRec:
            ' Lets the user interface process events during the long loop, which is where
            ' glb_ProsesCanceled can be set to stop it.
            Application.DoEvents()

            ' Cancelling stops after the current row and leaves a partly filled local table; the
            ' function still returns True.
            If glb_ProsesCanceled = True Then
                Exit Do
            End If
        Loop
        ReadRec.Close()
        bReturn = True

        If bPropStartCon = False Then
            StopDBConn()
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Drops the local table. It does nothing when the local connection is closed or the table is
    ''' absent, because DROP TABLE on a missing table would raise an error.
    ''' </summary>
    Public Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        'önce local'de tablo ve fieldlar yoksa Exit Sub'
        Dim bExist As Boolean
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim ReadRecLocal As SqlServerCe.SqlCeDataReader
        bExist = False

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='DOVIZ_KURLARI'"

            ReadRecLocal = .ExecuteReader()

            If ReadRecLocal.Read = True Then
                bExist = True
            End If

            ReadRecLocal.Close()
            ReadRecLocal.Dispose()
            .Dispose()
        End With

        If bExist = True Then
            'DOVIZ_KURLARI'
            cmdLocal = New SqlServerCe.SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "DROP TABLE DOVIZ_KURLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Resets every field to 0, an empty string or 1 January 1900, the same defaults the Select and
    ''' Download methods use for NULL columns. bTransfer is not assigned, so it starts at 0. Then,
    ''' if the local connection is open, it creates the local table when it does not exist yet.
    ''' </summary>
    Public Sub New()
        dov_RECno = 0
        dov_RECid_DBCno = 0
        dov_RECid_RECno = 0
        dov_SpecRecNo = 0
        dov_iptal = 0
        dov_fileid = 0
        dov_hidden = 0
        dov_kilitli = 0
        dov_degisti = 0
        dov_checksum = 0
        dov_create_user = 0
        dov_create_date = DateSerial(1900, 1, 1)
        dov_lastup_user = 0
        dov_lastup_date = DateSerial(1900, 1, 1)
        dov_special1 = ""
        dov_special2 = ""
        dov_special3 = ""
        dov_no = 0
        dov_tarih = DateSerial(1900, 1, 1)
        dov_fiyat1 = 0
        dov_fiyat2 = 0
        dov_fiyat3 = 0
        dov_fiyat4 = 0

        sFilter = ""

        ' With a closed local connection the instance is still usable as a field holder, but no
        ' table check is made.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim bExist As Boolean
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim ReadRecLocal As SqlServerCe.SqlCeDataReader
        bExist = False

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='DOVIZ_KURLARI'"
            ReadRecLocal = .ExecuteReader()

            If ReadRecLocal.Read = True Then
                bExist = True
            End If

            ReadRecLocal.Close()
            ReadRecLocal.Dispose()
            .Dispose()
        End With

        ' An existing table is left as it is, with no comparison of its columns against the
        ' fields.
        If bExist = True Then Exit Sub

        CreateTable_Local()


    End Sub

End Class
