Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsTESLIM_TURLERI

    ' ******************************************************************************************
    '   Diger degisken tanimlama ve olusturma kodlari
    ' ******************************************************************************************

    Public tslt_RECno As Long
    ''' <summary>
    ''' The public fields mirror the TESLIM_TURLERI columns one to one and act as the single record
    ''' buffer: Select_Local, Select_Online and the download loop fill them, while Insert_Local,
    ''' Update_Local, UploadToServer and UploadToServerQuery read them to build their SQL.
    ''' </summary>
    Public tslt_RECid_DBCno As Integer
    ''' <summary>
    ''' When UploadToServer or UploadToServerQuery inserts a new server row, a follow-up UPDATE on
    ''' the server sets this column equal to that row's new tslt_RECno.
    ''' </summary>
    Public tslt_RECid_RECno As Long
    Public tslt_SpecRECno As Long
    ''' <summary>
    ''' These flag-like Long fields are copied verbatim into and out of INT columns. No method here
    ''' interprets their values.
    ''' </summary>
    Public tslt_iptal As Long
    Public tslt_fileid As Integer
    Public tslt_hidden As Long
    Public tslt_kilitli As Long
    Public tslt_degisti As Long
    Public tslt_checksum As Long
    Public tslt_create_user As Integer
    ''' <summary>
    ''' The constructor sets this to 1900-01-01, and the readers fall back to that date when the
    ''' column is NULL. UploadToServer does not send this value: the server stamps GETDATE() on
    ''' insert and leaves the column untouched on update.
    ''' </summary>
    Public tslt_create_date As Date
    Public tslt_lastup_user As Integer
    ''' <summary>
    ''' On every server insert or update, the server sets this column to GETDATE().
    ''' Download_All_FromServer's "only modified" mode uses the local maximum of this column as its
    ''' cut-off.
    ''' </summary>
    Public tslt_lastup_date As Date
    Public tslt_special1 As String
    Public tslt_special2 As String
    Public tslt_special3 As String
    ''' <summary>
    ''' The local column is nVARCHAR(4), so after Trim a local insert or update can store at most
    ''' four characters here.
    ''' </summary>
    Public tslt_kod As String
    ''' <summary>
    ''' The local column is nVARCHAR(40). Like every text field here, the value is trimmed and its
    ''' single quotes become spaces before it goes into SQL.
    ''' </summary>
    Public tslt_ismi As String
    ''' <summary>
    ''' bTransfer exists only in the local table. No server query reads or writes it, so rows
    ''' downloaded by Insert_Local take whatever value this field currently holds.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' sFilter is raw SQL that is appended directly after "WHERE 1=1 " in the download queries, so
    ''' it must start with AND. Download_All_FromServer appends to it and never clears it, so the
    ''' text builds up across calls until the caller or the constructor resets it to "".
    ''' </summary>
    Public sFilter As String

    ' ******************************************************************************************
    '   Data isleme icin kullanilacak fonksiyonlar
    ' ******************************************************************************************


    Public Function CreateTable_Local()
        ' ******************************************************************************************
        '   Local veritabani uzerinde tablolarin acilmasi
        ' ******************************************************************************************

        Dim dbComm As SqlCeCommand
        ' Every statement in this class runs on the shared local SQL CE connection dbConnCE, which
        ' must already be open.
        dbComm = New SqlCeCommand
        With dbComm
            .Connection = dbConnCE
            ' MID is the only local key. Nothing in the table makes tslt_RECno unique, so the
            ' methods that filter on tslt_RECno act on every row with that number.
            .CommandText = "CREATE TABLE TESLIM_TURLERI" & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",tslt_RECno INT DEFAULT 0  " & _
            ",tslt_RECid_DBCno INT DEFAULT 0 " & _
            ",tslt_RECid_RECno INT DEFAULT 0 " & _
            ",tslt_SpecRECno INT DEFAULT 0 " & _
            ",tslt_iptal INT DEFAULT 0 " & _
            ",tslt_fileid INT DEFAULT 0 " & _
            ",tslt_hidden INT DEFAULT 0 " & _
            ",tslt_kilitli INT DEFAULT 0  " & _
            ",tslt_degisti INT DEFAULT 0 " & _
            ",tslt_checksum INT DEFAULT 0 " & _
            ",tslt_create_user INT DEFAULT 0 " & _
            ",tslt_create_date DATETIME DEFAULT 0 " & _
            ",tslt_lastup_user INT DEFAULT 0 " & _
            ",tslt_lastup_date DATETIME DEFAULT 0 " & _
            ",tslt_special1 nVARCHAR(4)  DEFAULT '' " & _
            ",tslt_special2 nVARCHAR(4)  DEFAULT ''" & _
            ",tslt_special3 nVARCHAR(4)  DEFAULT ''" & _
            ",tslt_kod nVARCHAR(4)  DEFAULT ''" & _
            ",tslt_ismi nVARCHAR(40)  DEFAULT ''" & _
            ",bTransfer INT DEFAULT 0" & _
            ")"
            ' If the table already exists, this throws. The constructor calls this method only
            ' after INFORMATION_SCHEMA shows the table is missing.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the buffer as a new local row. A tslt_RECno of 0 means "no number yet", so the method
    ''' first gives the record the next local number. Any non-zero value, such as one copied from
    ''' the server, is kept as it is.
    ''' </summary>
    Public Function Insert_Local()
        ' ******************************************************************************************
        '   Local veritabani uzerinde veri ekleme ve guncelleme kodlari
        ' ******************************************************************************************
        Dim dbComm As SqlCeCommand
        Dim dbCommRECno As SqlCeCommand
        Dim dRd_RECno As SqlCeDataReader

        dbComm = New SqlCeCommand
        ' Numbering is MAX+1 over the local table. For example, if the largest tslt_RECno is 7,
        ' the new row gets 8. On an empty table, MAX returns NULL, the field stays 0, and the row
        ' gets 1.
        If tslt_RECno = 0 Then
            dbCommRECno = New SqlCeCommand
            With dbCommRECno
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(tslt_RECno) as MAXID FROM TESLIM_TURLERI WHERE 1=1 "
                dRd_RECno = .ExecuteReader()
                If dRd_RECno.Read Then
                    If Not IsDBNull(dRd_RECno("MAXID")) Then
                        tslt_RECno = dRd_RECno("MAXID")
                    End If
                End If
                dRd_RECno.Close()
                dRd_RECno.Dispose()
                .Dispose()
                ' The increment runs even when the reader returned NULL, which is why the first
                ' row in an empty table becomes 1, not 0.
                tslt_RECno = tslt_RECno + 1
            End With
        End If
        With dbComm
            .Connection = dbConnCE
            ' Values are put straight into the SQL text. Numbers use VB's default string
            ' conversion, and dates go through SQLDateTime. Each string is trimmed and has its
            ' single quotes replaced by spaces, so "O'Neil" is stored as "O Neil".
            .CommandText = "INSERT INTO TESLIM_TURLERI " & _
            "(tslt_RECno, tslt_RECid_DBCno,tslt_RECid_RECno,tslt_SpecRECno,tslt_iptal,tslt_fileid,tslt_hidden,tslt_kilitli, " & _
            "tslt_degisti,tslt_checksum,tslt_create_user,tslt_create_date,tslt_lastup_user,tslt_lastup_date,tslt_special1, " & _
            "tslt_special2,tslt_special3,tslt_kod,tslt_ismi,bTransfer) " & _
            "VALUES (" & tslt_RECno & _
            ", " & tslt_RECid_DBCno & _
            "," & tslt_RECid_RECno & _
            "," & tslt_SpecRECno & _
            "," & tslt_iptal & _
            "," & tslt_fileid & _
            "," & tslt_hidden & _
            "," & tslt_kilitli & _
            ", " & tslt_degisti & _
            "," & tslt_checksum & _
            "," & tslt_create_user & _
            "," & SQLDateTime(tslt_create_date) & _
            "," & tslt_lastup_user & _
            "," & SQLDateTime(tslt_lastup_date) & _
            ",'" & Replace(Trim(tslt_special1), "'", " ") & _
            "', '" & Replace(Trim(tslt_special2), "'", " ") & _
            "','" & Replace(Trim(tslt_special3), "'", " ") & _
            "','" & Replace(Trim(tslt_kod), "'", " ") & _
            "','" & Replace(Trim(tslt_ismi), "'", " ") & _
            "'," & bTransfer & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the local rows whose tslt_RECno equals the buffer's tslt_RECno.
    ''' If no row matches, nothing changes and no error is raised. This is why
    ''' Download_All_FromServer checks whether the row exists before choosing between this method
    ''' and Insert_Local.
    ''' </summary>
    Public Function Update_Local()
        ' ******************************************************************************************
        '   Local veritabani uzerinde veri ekleme ve guncelleme kodlari
        ' ******************************************************************************************
        Dim dbComm As SqlCeCommand
        dbComm = New SqlCeCommand
        With dbComm
            .Connection = dbConnCE
            ' tslt_RECno is set to its own value, so this method cannot renumber a row. A change
            ' of number would also change the WHERE clause and miss the row.
            .CommandText = "UPDATE TESLIM_TURLERI SET " & _
            "tslt_RECno = " & tslt_RECno & _
            ",tslt_RECid_DBCno = " & tslt_RECid_DBCno & _
            ",tslt_RECid_RECno = " & tslt_RECid_RECno & _
            ",tslt_SpecRECno = " & tslt_SpecRECno & _
            ",tslt_iptal = " & tslt_iptal & _
            ",tslt_fileid = " & tslt_fileid & _
            ",tslt_hidden = " & tslt_hidden & _
            ",tslt_kilitli = " & tslt_kilitli & _
            ",tslt_degisti = " & tslt_degisti & _
            ",tslt_checksum = " & tslt_checksum & _
            ",tslt_create_user = " & tslt_create_user & _
            ",tslt_create_date = " & SQLDateTime(tslt_create_date) & _
            ",tslt_lastup_user = " & tslt_lastup_user & _
            ",tslt_lastup_date = " & SQLDateTime(tslt_lastup_date) & _
            ",tslt_special1 = '" & Replace(Trim(tslt_special1), "'", " ") & _
            "',tslt_special2 = '" & Replace(Trim(tslt_special2), "'", " ") & _
            "',tslt_special3 = '" & Replace(Trim(tslt_special3), "'", " ") & _
            "',tslt_kod = '" & Replace(Trim(tslt_kod), "'", " ") & _
            "',tslt_ismi = '" & Replace(Trim(tslt_ismi), "'", " ") & _
            "' ,bTransfer = " & bTransfer & _
            " WHERE tslt_RECno = " & tslt_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row carrying the buffer's tslt_RECno. The buffer fields are left as they
    ''' were.
    ''' </summary>
    Public Sub Delete_Local()
        ' ******************************************************************************************
        '   Local veritabani uzerinde verileri silme kodlari
        ' ******************************************************************************************
        Dim dbComm As SqlCeCommand
        dbComm = New SqlCeCommand
        With dbComm
            .Connection = dbConnCE
            .CommandText = "DELETE FROM TESLIM_TURLERI WHERE tslt_RECno = " & tslt_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the buffer from the local row whose tslt_RECno matches the field. It returns False
    ''' only when dbConnCE is not open. When no row matches, it still returns True and leaves every
    ''' field unchanged, so callers cannot use the result to test whether the row exists.
    ''' </summary>
    Public Function Select_Local() As Boolean
        ' ******************************************************************************************
        '   Local veritabani uzerinden verileri okuma kodlari
        ' ******************************************************************************************
        Dim dbComm As SqlCeCommand
        Dim dRd As SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        dbComm = New SqlCeCommand
        dbComm.Connection = dbConnCE
        dbComm.CommandText = "SELECT * FROM TESLIM_TURLERI WHERE tslt_RECno = " & tslt_RECno
        dRd = dbComm.ExecuteReader()
        If dRd.Read() Then
            ' NULL columns fall back to 0, "" or 1900-01-01, the same defaults the constructor
            ' uses. An empty column therefore reads the same as a fresh object.
            tslt_RECno = IfDBNull(dRd("tslt_RECno"), 0)
            tslt_RECid_DBCno = IfDBNull(dRd("tslt_RECid_DBCno"), 0)
            tslt_RECid_RECno = IfDBNull(dRd("tslt_RECid_RECno"), 0)
            tslt_SpecRECno = IfDBNull(dRd("tslt_SpecRECno"), 0)
            tslt_iptal = IfDBNull(dRd("tslt_iptal"), 0)
            tslt_fileid = IfDBNull(dRd("tslt_fileid"), 0)
            tslt_hidden = IfDBNull(dRd("tslt_hidden"), 0)
            tslt_kilitli = IfDBNull(dRd("tslt_kilitli"), 0)
            tslt_degisti = IfDBNull(dRd("tslt_degisti"), 0)
            tslt_checksum = IfDBNull(dRd("tslt_checksum"), 0)
            tslt_create_user = IfDBNull(dRd("tslt_create_user"), 0)
            tslt_create_date = IfDBNull(dRd("tslt_create_date"), DateSerial(1900, 1, 1))
            tslt_lastup_user = IfDBNull(dRd("tslt_lastup_user"), 0)
            tslt_lastup_date = IfDBNull(dRd("tslt_lastup_date"), DateSerial(1900, 1, 1))
            tslt_special1 = IfDBNull(dRd("tslt_special1"), "")
            tslt_special2 = IfDBNull(dRd("tslt_special2"), "")
            tslt_special3 = IfDBNull(dRd("tslt_special3"), "")
            tslt_kod = IfDBNull(dRd("tslt_kod"), "")
            tslt_ismi = IfDBNull(dRd("tslt_ismi"), "")
            bTransfer = dRd("bTransfer")
        End If
        dRd.Close()
        dRd.Dispose()
        dbComm.Dispose()

        Select_Local = True
    End Function

    ''' <summary>
    ''' Same lookup as Select_Local, but against the server. bTransfer is not selected, so it keeps
    ''' its current value. A missing row also returns True with the fields untouched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        ' ******************************************************************************************
        '   Genel veritabani uzerinden verileri okuma kodlari
        ' ******************************************************************************************
        Dim bTempConnState As Boolean
        Dim dbComm As SqlCommand
        Dim dRd As SqlDataReader
        Select_Online = False

        dbComm = New SqlCommand

        ' Connection ownership pattern: if dbConn was closed, this method opens it with
        ' StartDBConn and closes it with StopDBConn at the end. A connection the caller already
        ' opened is left open.
        If dbConn.State <> ConnectionState.Open Then
            bTempConnState = False
            ' When the server cannot be reached, the user sees a message box and the method
            ' returns False before any query runs.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return False
            End If
        Else
            bTempConnState = True
        End If

        dbComm.Connection = dbConn
        dbComm.CommandText = "SELECT tslt_RECno, tslt_RECid_DBCno,tslt_RECid_RECno,tslt_SpecRECno,tslt_iptal,tslt_fileid,tslt_hidden,tslt_kilitli, " & _
            "tslt_degisti,tslt_checksum,tslt_create_user,tslt_create_date,tslt_lastup_user,tslt_lastup_date,tslt_special1, " & _
            "tslt_special2,tslt_special3,tslt_kod,tslt_ismi " & _
            "FROM TESLIM_TURLERI WHERE tslt_RECno = " & tslt_RECno

        dRd = dbComm.ExecuteReader()
        If dRd.Read() Then
            tslt_RECno = IfDBNull(dRd("tslt_RECno"), 0)
            tslt_RECid_DBCno = IfDBNull(dRd("tslt_RECid_DBCno"), 0)
            tslt_RECid_RECno = IfDBNull(dRd("tslt_RECid_RECno"), 0)
            tslt_SpecRECno = IfDBNull(dRd("tslt_SpecRECno"), 0)
            tslt_iptal = IfDBNull(dRd("tslt_iptal"), 0)
            tslt_fileid = IfDBNull(dRd("tslt_fileid"), 0)
            tslt_hidden = IfDBNull(dRd("tslt_hidden"), 0)
            tslt_kilitli = IfDBNull(dRd("tslt_kilitli"), 0)
            tslt_degisti = IfDBNull(dRd("tslt_degisti"), 0)
            tslt_checksum = IfDBNull(dRd("tslt_checksum"), 0)
            tslt_create_user = IfDBNull(dRd("tslt_create_user"), 0)
            tslt_create_date = IfDBNull(dRd("tslt_create_date"), DateSerial(1900, 1, 1))
            tslt_lastup_user = IfDBNull(dRd("tslt_lastup_user"), 0)
            tslt_lastup_date = IfDBNull(dRd("tslt_lastup_date"), DateSerial(1900, 1, 1))
            tslt_special1 = IfDBNull(dRd("tslt_special1"), "")
            tslt_special2 = IfDBNull(dRd("tslt_special2"), "")
            tslt_special3 = IfDBNull(dRd("tslt_special3"), "")
            tslt_kod = IfDBNull(dRd("tslt_kod"), "")
            tslt_ismi = IfDBNull(dRd("tslt_ismi"), "")
        End If
        dRd.Close()
        Select_Online = True
        ' The reader is closed above before StopDBConn, so the connection is never closed while a
        ' reader still holds it.
        If bTempConnState = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Pushes the buffer to the server inside the caller's transaction. A tslt_RECno of 0 means
    ''' insert; any other value means update by that number. After an insert, tslt_RECno holds the
    ''' server-assigned number, so a later local update or a second upload targets the same row.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        ' ******************************************************************************************
        '   Online veritabanina veri gonderilmesi
        ' ******************************************************************************************
        On Error GoTo upload_error
        ' This starts as True so that an error raised before the connection check does not make
        ' the handler close a connection this method never opened.
        Dim bTempConnState As Boolean = True
        Dim dbCommLoc As SqlClient.SqlCommand
        Dim dbCommOnl As SqlCommand
        Dim dRd As SqlDataReader
        Dim bInsertRecord As Boolean
        Dim sOperationLog As String

        UploadToServer = False

        dbCommOnl = New SqlClient.SqlCommand

        ' Without an open local connection, the method shows a message and returns False before it
        ' touches the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bTempConnState = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return False
            End If
        Else
            bTempConnState = True
        End If

        dbCommOnl.Connection = dbConn
        ' Every command must carry the caller's transaction. If the caller opened trans on dbConn,
        ' SqlClient rejects commands on that connection that lack it. Commit or rollback is left
        ' to the caller.
        dbCommOnl.Transaction = trans
        bInsertRecord = True
        '----------------------------------------------------------------------------------------------------------------------------------
        If tslt_RECno = 0 Then
            bInsertRecord = True
        Else
            bInsertRecord = False
        End If
        '----------------------------------------------------------------------------------------------------------------------------------
        If bInsertRecord = True Then
            With dbCommOnl
                ' tslt_RECno is left out of the column list: the code relies on the server to
                ' generate it and reads it back through @@IDENTITY below. The create and
                ' last-update users come from glb_User_no, and both dates come from GETDATE(), not
                ' from the buffer.
                .CommandText = "INSERT INTO TESLIM_TURLERI " & _
                "(tslt_RECid_DBCno,tslt_RECid_RECno,tslt_SpecRECno,tslt_iptal,tslt_fileid,tslt_hidden,tslt_kilitli, " & _
                "tslt_degisti,tslt_checksum,tslt_create_user,tslt_create_date,tslt_lastup_user,tslt_lastup_date,tslt_special1, " & _
                "tslt_special2,tslt_special3,tslt_kod,tslt_ismi) " & _
                "VALUES (" & _
                tslt_RECid_DBCno & _
                "," & tslt_RECid_RECno & _
                "," & tslt_SpecRECno & _
                "," & tslt_iptal & _
                "," & tslt_fileid & _
                "," & tslt_hidden & _
                "," & tslt_kilitli & _
                "," & tslt_degisti & _
                "," & tslt_checksum & _
                "," & glb_User_no & ", GETDATE()," & _
                glb_User_no & ",GETDATE(),'" & _
                Replace(Trim(tslt_special1), "'", " ") & _
                "','" & Replace(Trim(tslt_special2), "'", " ") & _
                "','" & Replace(Trim(tslt_special3), "'", " ") & _
                "','" & Replace(Trim(tslt_kod), "'", " ") & _
                "','" & Replace(Trim(tslt_ismi), "'", " ") & _
                "' )"
                .ExecuteNonQuery()
                .Dispose()
            End With
            With dbCommOnl
                ' @@IDENTITY holds the last identity value generated on this connection. So this
                ' UPDATE and the SELECT that follows must run straight after the INSERT. Together
                ' they make tslt_RECid_RECno equal to the new number on the server row.
                .CommandText = "UPDATE TESLIM_TURLERI SET tslt_RECid_RECno=tslt_RECno WHERE tslt_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                dRd = .ExecuteReader()
                If dRd.Read() Then
                    ' For example, if the server assigns 1543, the buffer's tslt_RECno becomes
                    ' 1543, and the next call to this method takes the update path.
                    tslt_RECno = dRd("RECid")
                End If
                dRd.Close()
            End With
        Else
            With dbCommOnl
                ' The update path leaves tslt_create_date and bTransfer untouched. It sends the
                ' buffer's create and last-update users as they are, and stamps tslt_lastup_date
                ' with the server's GETDATE().
                .CommandText = "UPDATE TESLIM_TURLERI SET " & _
                "tslt_RECid_DBCno = " & tslt_RECid_DBCno & _
                ",tslt_RECid_RECno = " & tslt_RECid_RECno & _
                ",tslt_SpecRECno = " & tslt_SpecRECno & _
                ",tslt_iptal = " & tslt_iptal & _
                ",tslt_fileid = " & tslt_fileid & _
                ",tslt_hidden = " & tslt_hidden & _
                ",tslt_kilitli = " & tslt_kilitli & _
                ",tslt_degisti = " & tslt_degisti & _
                ",tslt_checksum = " & tslt_checksum & _
                ",tslt_create_user = " & tslt_create_user & _
                ",tslt_lastup_user = " & tslt_lastup_user & _
                ",tslt_lastup_date = GETDATE(),tslt_special1 = '" & Replace(Trim(tslt_special1), "'", " ") & _
                "',tslt_special2 = '" & Replace(Trim(tslt_special2), "'", " ") & _
                "',tslt_special3 = '" & Replace(Trim(tslt_special3), "'", " ") & _
                "',tslt_kod = '" & Replace(Trim(tslt_kod), "'", " ") & _
                "',tslt_ismi = '" & Replace(Trim(tslt_ismi), "'", " ") & _
                "' WHERE tslt_RECno = " & tslt_RECno
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
        '----------------------------------------------------------------------------------------------------------------------------------

        If bTempConnState = False Then
            ' Reached only on success. The connection is closed here only if this method opened
            ' it.
            StopDBConn()
        End If

        UploadToServer = True
        Exit Function
        '----------------------------------------------------------------------------------------------------------------------------------
upload_error:
        ' Any runtime error in the method lands here. The method returns False after a message
        ' box, closes an open reader so the connection can be reused, and closes the connection
        ' only if it opened it. The transaction's outcome is left to the caller.
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not dRd Is Nothing AndAlso Not dRd.IsClosed Then dRd.Close()
        If bTempConnState = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. With neither flag set, the
    ''' local table is emptied and fully reloaded. With bKaldigiYerdenDevanEt, only rows numbered
    ''' above the local maximum are fetched. With bOnlyModified, only rows whose last-update date is
    ''' at or after the local maximum are fetched. Progress is reported through glb_ProsesMaxRecord
    ''' and glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        ' ******************************************************************************************
        '   Online veritabanindan veri cekilmesi
        ' ******************************************************************************************
        Dim bTempConnState As Boolean
        Dim dbCommOnl As SqlCommand
        Dim dbComm As SqlCeCommand
        Dim dbCommLoc As SqlCeCommand
        Dim dRd As SqlDataReader
        Dim drdLoc As SqlCeDataReader
        Dim bInsertRecord As Boolean
        Download_All_FromServer = False

        dbCommOnl = New SqlCommand
        dbComm = New SqlCeCommand
        dbCommLoc = New SqlCeCommand

        If dbConn.State <> ConnectionState.Open Then
            bTempConnState = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return False
            End If
        Else
            bTempConnState = True
        End If

        If bOnlyModified = False Then
            With dbComm
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' A full reload deletes every local row first. As long as sFilter is still "",
                    ' each server row then goes straight to Insert_Local without an existence
                    ' check.
                    .CommandText = "DELETE FROM TESLIM_TURLERI"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(tslt_RECno) as MAX_RECno FROM TESLIM_TURLERI WHERE 1=1 "
                    drdLoc = .ExecuteReader()
                    If drdLoc.Read Then
                        ' For example, if the local maximum is 120, the filter gains "AND
                        ' tslt_RECno > 120", and an empty local table gives "> 0". Because sFilter
                        ' is no longer empty, each row in the loop below is checked for existence
                        ' before it is written.
                        sFilter = sFilter & "AND tslt_RECno > " & IfDBNull(drdLoc("MAX_RECno"), 0)
                    End If
                    drdLoc.Close()
                    drdLoc.Dispose()
                End If
                .Dispose()
            End With
        Else
            With dbCommLoc
                .Connection = dbConnCE
                ' The existing sFilter also restricts this local maximum, so a caller-supplied
                ' filter limits which local rows set the cut-off date.
                .CommandText = "SELECT MAX(tslt_lastup_date) as MAX_EditDate FROM TESLIM_TURLERI WHERE 1=1 " & sFilter
                drdLoc = .ExecuteReader()
                If drdLoc.Read Then
                    If IsDBNull(drdLoc("MAX_EditDate")) = False Then
                        ' The comparison is >=, so rows stamped at exactly the newest local date
                        ' are fetched again. The existence check in the loop turns those rows into
                        ' updates rather than duplicates. If the local table has no dates, no date
                        ' condition is added.
                        sFilter = sFilter & " AND tslt_lastup_date>=" & SQLDateTime(drdLoc("MAX_EditDate")) & " "
                    End If
                End If
                drdLoc.Close()
                drdLoc.Dispose()
                .Dispose()
            End With
        End If

        With dbCommOnl
            .Connection = dbConn
            ' The count uses the same filter as the main query, so glb_ProsesMaxRecord matches the
            ' number of rows the loop can read, unless the server data changes in between.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM TESLIM_TURLERI WHERE 1=1 " & sFilter
            dRd = .ExecuteReader()
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dRd.Read() Then
                glb_ProsesMaxRecord = IfDBNull(dRd("ToplamKayit"), 0)
            End If
            dRd.Close()

            .CommandText = "SELECT tslt_RECno, tslt_RECid_DBCno,tslt_RECid_RECno,tslt_SpecRECno,tslt_iptal,tslt_fileid,tslt_hidden,tslt_kilitli, " & _
                "tslt_degisti,tslt_checksum,tslt_create_user,tslt_create_date,tslt_lastup_user,tslt_lastup_date,tslt_special1, " & _
                "tslt_special2,tslt_special3,tslt_kod,tslt_ismi " & _
                "FROM TESLIM_TURLERI WITH (NOLOCK) WHERE 1=1 " & sFilter

            If bOnlyModified Then
                ' Ordering by last-update date, then number, applies changes in the order they
                ' happened. The full and resume modes order by number only, which matches the ">
                ' local maximum" resume rule.
                .CommandText = .CommandText & "  ORDER BY tslt_lastup_date,tslt_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY tslt_RECno "
            End If

            dRd = .ExecuteReader()
            While dRd.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Each server row overwrites the shared buffer, so after the loop the object holds
                ' the last row read. bTransfer is not part of the server select and keeps its
                ' prior value for every inserted row.
                tslt_RECno = IfDBNull(dRd("tslt_RECno"), 0)
                tslt_RECid_DBCno = IfDBNull(dRd("tslt_RECid_DBCno"), 0)
                tslt_RECid_RECno = IfDBNull(dRd("tslt_RECid_RECno"), 0)
                tslt_SpecRECno = IfDBNull(dRd("tslt_SpecRECno"), 0)
                tslt_iptal = IfDBNull(dRd("tslt_iptal"), 0)
                tslt_fileid = IfDBNull(dRd("tslt_fileid"), 0)
                tslt_hidden = IfDBNull(dRd("tslt_hidden"), 0)
                tslt_kilitli = IfDBNull(dRd("tslt_kilitli"), 0)
                tslt_degisti = IfDBNull(dRd("tslt_degisti"), 0)
                tslt_checksum = IfDBNull(dRd("tslt_checksum"), 0)
                tslt_create_user = IfDBNull(dRd("tslt_create_user"), 0)
                tslt_create_date = IfDBNull(dRd("tslt_create_date"), DateSerial(1900, 1, 1))
                tslt_lastup_user = IfDBNull(dRd("tslt_lastup_user"), 0)
                tslt_lastup_date = IfDBNull(dRd("tslt_lastup_date"), DateSerial(1900, 1, 1))
                ' Quotes are replaced here as well as in Insert_Local and Update_Local, so stored
                ' text never contains a single quote.
                tslt_special1 = Replace(IfDBNull(dRd("tslt_special1"), ""), "'", " ")
                tslt_special2 = Replace(IfDBNull(dRd("tslt_special2"), ""), "'", " ")
                tslt_special3 = Replace(IfDBNull(dRd("tslt_special3"), ""), "'", " ")
                tslt_kod = Replace(IfDBNull(dRd("tslt_kod"), ""), "'", " ")
                tslt_ismi = Replace(IfDBNull(dRd("tslt_ismi"), ""), "'", " ")

                ' An empty sFilter occurs only in a full reload, after the local table was cleared
                ' above, so a plain insert cannot meet an existing row. With any filter, the row's
                ' presence is checked first.
                If sFilter = "" Then
                    Insert_Local()
                Else
                    bInsertRecord = True
                    '---------------------------------------------------------------------------------------------
                    dbCommLoc = New SqlCeCommand
                    dbCommLoc.Connection = dbConnCE
                    ' The SQL CE query runs while the server reader is still open. This works
                    ' because the two readers are on different connections.
                    dbCommLoc.CommandText = "SELECT tslt_RECno FROM TESLIM_TURLERI WHERE tslt_RECno=" & tslt_RECno
                    drdLoc = dbCommLoc.ExecuteReader()
                    If drdLoc.Read() Then
                        bInsertRecord = False
                    End If
                    drdLoc.Close()
                    drdLoc.Dispose()
                    dbCommLoc.Dispose()
                    '---------------------------------------------------------------------------------------------
                    If bInsertRecord = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If
                ' DoEvents keeps the UI responsive and lets a cancel action set glb_ProsesCanceled
                ' between rows. After a cancel, the rows already written stay in the local table,
                ' and the method still returns True.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit While
                End If
            End While
            dRd.Close()
        End With

        ' The result only means the loop finished or was cancelled. Errors thrown by the queries
        ' are not caught here, so they propagate to the caller, and a connection opened by this
        ' method is then not closed.
        Download_All_FromServer = True

        If bTempConnState = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Drops the local table only after INFORMATION_SCHEMA confirms it exists, so calling this
    ''' twice is harmless. The method does nothing when dbConnCE is not open.
    ''' </summary>
    Public Sub DropTable()
        ' ******************************************************************************************
        '   Local veritabani uzerinde tablonun silinmesi
        ' ******************************************************************************************
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As SqlCeCommand
        Dim bTableExists As Boolean
        Dim dRd As SqlCeDataReader

        dbComm = New SqlCeCommand
        bTableExists = False
        With dbComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='TESLIM_TURLERI'"
            dRd = .ExecuteReader()
            If dRd.Read Then
                bTableExists = True
            End If
            dRd.Close()
            dRd.Dispose()
            .Dispose()
        End With
        If bTableExists Then
            dbComm = New SqlCeCommand
            With dbComm
                .Connection = dbConnCE
                .CommandText = "DROP TABLE TESLIM_TURLERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ' ******************************************************************************************
    '   Initilize ve Finalize metodlari ve classm consturctor kodlari
    ' ******************************************************************************************

    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        ' Resets the buffer to the same defaults the readers use for NULL columns. tslt_RECno 0
        ' marks the object as new for Insert_Local, UploadToServer and UploadToServerQuery.
        tslt_RECno = 0
        tslt_RECid_DBCno = 0
        tslt_RECid_RECno = 0
        tslt_SpecRECno = 0
        tslt_iptal = 0
        tslt_fileid = 0
        tslt_hidden = 0
        tslt_kilitli = 0
        tslt_degisti = 0
        tslt_checksum = 0
        tslt_create_user = 0
        tslt_create_date = DateSerial(1900, 1, 1)
        tslt_lastup_user = 0
        tslt_lastup_date = DateSerial(1900, 1, 1)
        tslt_special1 = ""
        tslt_special2 = ""
        tslt_special3 = ""
        tslt_kod = ""
        tslt_ismi = ""
        ' Clearing sFilter here is the only reset in this class, which is why a fresh object is
        ' needed before a full reload.
        sFilter = ""

        ' With bNoControl True, or with dbConnCE closed, the object is created without checking or
        ' creating the local table.
        If bNoControl Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As SqlCeCommand
        Dim bTableExists As Boolean
        Dim dRd As SqlCeDataReader

        dbComm = New SqlCeCommand
        bTableExists = False
        With dbComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='TESLIM_TURLERI'"
            dRd = .ExecuteReader()
            If dRd.Read Then
                bTableExists = True
            End If
            dRd.Close()
            dRd.Dispose()
            .Dispose()
        End With
        ' The constructor creates the local table when it is missing. This makes the first
        ' construction on an open connection create the table schema.
        If bTableExists = False Then
            CreateTable_Local()
        End If
    End Sub


    ' ******************************************************************************************
    '   Uzak veritaban islemleri icin olusturulacak query kodlari
    ' ******************************************************************************************

    Public Function UploadToServerQuery() As String
        ' ******************************************************************************************
        '   Online veritabanina veri gonderilmesi
        ' ******************************************************************************************
        On Error GoTo upload_error
        ' Builds the same SQL that UploadToServer would run, without executing it. The text refers
        ' to a variable @tslt_RECno that it does not declare, so the caller's batch must declare
        ' that variable before running the text.
        UploadToServerQuery = ""
        '----------------------------------------------------------------------------------------------------------------------------------
        If tslt_RECno = 0 Then
            ' This matches the insert in UploadToServer: the server assigns tslt_RECno, the users
            ' come from glb_User_no, and both dates come from GETDATE(). The statements are
            ' separated by vbNewLine.
            UploadToServerQuery = "INSERT INTO TESLIM_TURLERI " & _
                "(tslt_RECid_DBCno,tslt_RECid_RECno,tslt_SpecRECno,tslt_iptal,tslt_fileid,tslt_hidden,tslt_kilitli, " & _
                "tslt_degisti,tslt_checksum,tslt_create_user,tslt_create_date,tslt_lastup_user,tslt_lastup_date,tslt_special1, " & _
                "tslt_special2,tslt_special3,tslt_kod,tslt_ismi) " & _
                "VALUES (" & _
                tslt_RECid_DBCno & _
                "," & tslt_RECid_RECno & _
                "," & tslt_SpecRECno & _
                "," & tslt_iptal & _
                "," & tslt_fileid & _
                "," & tslt_hidden & _
                "," & tslt_kilitli & _
                "," & tslt_degisti & _
                "," & tslt_checksum & _
                "," & glb_User_no & ", GETDATE()," & _
                glb_User_no & ",GETDATE(),'" & _
                Replace(Trim(tslt_special1), "'", " ") & _
                "','" & Replace(Trim(tslt_special2), "'", " ") & _
                "','" & Replace(Trim(tslt_special3), "'", " ") & _
                "','" & Replace(Trim(tslt_kod), "'", " ") & _
                "','" & Replace(Trim(tslt_ismi), "'", " ") & _
                "' )" & vbNewLine
            UploadToServerQuery = UploadToServerQuery & "UPDATE TESLIM_TURLERI SET tslt_RECid_RECno=tslt_RECno WHERE tslt_RECno=@@IDENTITY" & vbNewLine
            ' Unlike UploadToServer, this method cannot read the new number back into the field.
            ' The batch stores it in @tslt_RECno instead, for the caller to use.
            UploadToServerQuery = UploadToServerQuery & "SELECT @tslt_RECno=@@IDENTITY" & vbNewLine
        Else
            UploadToServerQuery = "UPDATE TESLIM_TURLERI SET " & _
                "tslt_RECid_DBCno = " & tslt_RECid_DBCno & _
                ",tslt_RECid_RECno = " & tslt_RECid_RECno & _
                ",tslt_SpecRECno = " & tslt_SpecRECno & _
                ",tslt_iptal = " & tslt_iptal & _
                ",tslt_fileid = " & tslt_fileid & _
                ",tslt_hidden = " & tslt_hidden & _
                ",tslt_kilitli = " & tslt_kilitli & _
                ",tslt_degisti = " & tslt_degisti & _
                ",tslt_checksum = " & tslt_checksum & _
                ",tslt_create_user = " & tslt_create_user & _
                ",tslt_lastup_user = " & tslt_lastup_user & _
                ",tslt_lastup_date = GETDATE(),tslt_special1 = '" & Replace(Trim(tslt_special1), "'", " ") & _
                "',tslt_special2 = '" & Replace(Trim(tslt_special2), "'", " ") & _
                "',tslt_special3 = '" & Replace(Trim(tslt_special3), "'", " ") & _
                "',tslt_kod = '" & Replace(Trim(tslt_kod), "'", " ") & _
                "',tslt_ismi = '" & Replace(Trim(tslt_ismi), "'", " ") & _
                "' WHERE tslt_RECno = " & tslt_RECno
            ' The update branch also sets @tslt_RECno, to the existing number, so the caller's
            ' batch can read the variable the same way after either branch.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @tslt_RECno=" & tslt_RECno & vbNewLine
        End If
        Exit Function
        '----------------------------------------------------------------------------------------------------------------------------------
upload_error:
        ' On error, the method shows the message and returns the value built so far. Because each
        ' branch assigns its text in one concatenation, that value is "" if the failure happened
        ' during that concatenation.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
