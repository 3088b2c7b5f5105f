''' <summary>
''' Holds one row of DEPOLAR_ARASI_SIPARISLER as public fields and moves it between the local SQL
''' Server CE table on dbConnCE and the table of the same name on the remote server reached through
''' dbConn. The constructor fills defaults and, unless told not to, creates the local table when
''' INFORMATION_SCHEMA does not list it. The *_Local methods insert, update, delete or read local
''' rows keyed by the current ssip_RECno. UploadToServer and UploadToServerQuery push the fields to
''' the server, the first by executing and the second by returning a script. Select_Online and
''' Download_All_FromServer pull server rows into the fields, and the download writes each row
''' locally through Insert_Local or Update_Local. Every statement is built by concatenating field
''' values into SQL text, so the fields must be set before a call, and an ssip_RECno of 0 marks a
''' row that has not been stored yet.
''' </summary>
Public Class clsDEPOLAR_ARASI_SIPARISLER
    Implements IDisposable
    ' Prefix of the text column types in CreateTable_Local: "n" & "VARCHAR(4)" gives nVARCHAR(4).
    Private Const mCNV As String = "n"

    ''' <summary>
    ''' Row key used by every WHERE clause in the class. A value of 0 means the row has no number
    ''' yet: Insert_Local then picks MAX+1 locally, and UploadToServer and UploadToServerQuery issue
    ''' an INSERT instead of an UPDATE.
    ''' </summary>
    Public ssip_RECno As Long
    Public ssip_RECid_DBCno As Integer
    ''' <summary>
    ''' After a server insert, a follow-up UPDATE copies the new ssip_RECno into this column on the
    ''' server. The stored value then equals the row's own number, while the field here keeps
    ''' whatever was sent.
    ''' </summary>
    Public ssip_RECid_RECno As Long
    Public ssip_SpecRECno As Long
    Public ssip_iptal As Long
    Public ssip_fileid As Integer
    Public ssip_hidden As Long
    Public ssip_kilitli As Long
    Public ssip_degisti As Long
    Public ssip_checksum As Long
    Public ssip_create_user As Integer
    ''' <summary>
    ''' UploadToServer sets this to GETDATE() on insert and leaves it out of its UPDATE branch, so
    ''' the server keeps the original creation time. The constructor starts it at 1900-01-01.
    ''' </summary>
    Public ssip_create_date As Date
    Public ssip_lastup_user As Integer
    ''' <summary>
    ''' Server writes stamp this with GETDATE(). In modified-only mode, Download_All_FromServer uses
    ''' the newest local value as the lower bound for the next fetch.
    ''' </summary>
    Public ssip_lastup_date As Date
    Public ssip_special1 As String
    Public ssip_special2 As String
    Public ssip_special3 As String
    Public ssip_firmano As Long
    Public ssip_subeno As Long
    Public ssip_tarih As Date
    Public ssip_teslim_tarih As Date
    Public ssip_evrakno_seri As String
    Public ssip_evrakno_sira As Long
    Public ssip_satirno As Long
    Public ssip_belgeno As String
    Public ssip_belge_tarih As Date
    Public ssip_stok_kod As String
    ''' <summary>
    ''' The four Double fields pass through CommaToPoint before they are placed into SQL text, in
    ''' every statement that writes them.
    ''' </summary>
    Public ssip_miktar As Double
    Public ssip_b_fiyat As Double
    Public ssip_tutar As Double
    Public ssip_teslim_miktar As Double
    Public ssip_aciklama As String
    Public ssip_girdepo As Long
    Public ssip_cikdepo As Long
    Public ssip_kapat_fl As Long
    ''' <summary>
    ''' Declared as Byte, so it holds 0 to 255, although the local column is INT.
    ''' </summary>
    Public ssip_birim_pntr As Byte

    ''' <summary>
    ''' Exists only in the local table. No server statement sends it or reads it, and Insert_Local
    ''' and Update_Local write whatever value the instance holds.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1" in Download_All_FromServer. It must be empty or
    ''' start with a condition such as " AND ...". The download appends to it and never clears it,
    ''' so an instance that is reused carries earlier conditions into later calls.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Resets every field to zero or Nothing. CDate(Nothing) gives Date's default value (year 1),
    ''' not the 1900-01-01 the constructor uses. The instance holds no connection or command, so
    ''' this only clears state.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ssip_RECno = 0
        ssip_RECid_DBCno = 0
        ssip_RECid_RECno = 0
        ssip_SpecRECno = 0
        ssip_iptal = 0
        ssip_fileid = 0
        ssip_hidden = 0
        ssip_kilitli = 0
        ssip_degisti = 0
        ssip_checksum = 0
        ssip_create_user = 0
        ssip_create_date = CDate(Nothing)
        ssip_lastup_user = 0
        ssip_lastup_date = CDate(Nothing)
        ssip_special1 = Nothing
        ssip_special2 = Nothing
        ssip_special3 = Nothing
        ssip_firmano = 0
        ssip_subeno = 0
        ssip_tarih = CDate(Nothing)
        ssip_teslim_tarih = CDate(Nothing)
        ssip_evrakno_seri = Nothing
        ssip_evrakno_sira = 0
        ssip_satirno = 0
        ssip_belgeno = Nothing
        ssip_belge_tarih = CDate(Nothing)
        ssip_stok_kod = Nothing
        ssip_miktar = 0
        ssip_b_fiyat = 0
        ssip_tutar = 0
        ssip_teslim_miktar = 0
        ssip_aciklama = Nothing
        ssip_girdepo = 0
        ssip_cikdepo = 0
        ssip_kapat_fl = 0
        ssip_birim_pntr = 0
        bTransfer = 0
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Runs a single CREATE TABLE on dbConnCE with no transaction, and raises an error if the table
    ''' already exists, which is why the constructor checks INFORMATION_SCHEMA first. MID is the
    ''' only key and identity. ssip_RECno has no uniqueness constraint, so distinct numbers depend
    ''' on Insert_Local's MAX+1 and on the values coming from the server.
    ''' </summary>
    Function CreateTable_Local()
        Dim SQL_Command As New SqlServerCe.SqlCeCommand

        With SQL_Command
            .Connection = dbConnCE
            ' Text columns are sized 4 (special1-3, evrakno_seri), 15 (belgeno), 25 (stok_kod) and
            ' 50 (aciklama). Datetime columns default to 0. bTransfer is the one column that the
            ' server statements never touch.
            .CommandText = "CREATE TABLE " & _
            "DEPOLAR_ARASI_SIPARISLER" & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",ssip_RECno INT DEFAULT 0 " & _
            " ,ssip_RECid_DBCno INT DEFAULT 0 " & _
            ",ssip_RECid_RECno INT DEFAULT 0 " & _
            ",ssip_SpecRECno INT DEFAULT 0 " & _
            ",ssip_iptal INT DEFAULT 0 " & _
            ",ssip_fileid INT DEFAULT 0 " & _
            ",ssip_hidden INT DEFAULT 0 " & _
            ",ssip_kilitli INT DEFAULT 0 " & _
            " ,ssip_degisti INT DEFAULT 0 " & _
            ",ssip_checksum INT DEFAULT 0 " & _
            ",ssip_create_user INT DEFAULT 0 " & _
            ",ssip_create_date DATETIME DEFAULT 0 " & _
            ",ssip_lastup_user INT DEFAULT 0 " & _
            ",ssip_lastup_date DATETIME DEFAULT 0 " & _
            ",ssip_special1 " & mCNV & "VARCHAR(4) " & _
            " DEFAULT '' " & _
            ",ssip_special2 " & mCNV & "VARCHAR(4) " & _
            " DEFAULT ''" & _
            ",ssip_special3 " & mCNV & "VARCHAR(4) " & _
            " DEFAULT ''" & _
            ",ssip_firmano INT DEFAULT 0 " & _
            ",ssip_subeno INT DEFAULT 0 " & _
            ",ssip_tarih DATETIME DEFAULT 0 " & _
            ",ssip_teslim_tarih DATETIME DEFAULT 0 " & _
            ",ssip_evrakno_seri " & mCNV & "VARCHAR(4) " & _
            " DEFAULT '' " & _
            ",ssip_evrakno_sira INT DEFAULT 0 " & _
            ",ssip_satirno INT DEFAULT 0 " & _
            ",ssip_belgeno " & mCNV & "VARCHAR(15) " & _
            " DEFAULT ''" & _
            ",ssip_belge_tarih DATETIME DEFAULT 0 " & _
            ",ssip_stok_kod " & mCNV & "VARCHAR(25) " & _
            " DEFAULT ''" & _
            ",ssip_miktar FLOAT DEFAULT 0 " & _
            ",ssip_b_fiyat FLOAT DEFAULT 0 " & _
            " ,ssip_tutar FLOAT DEFAULT 0 " & _
            ",ssip_teslim_miktar FLOAT DEFAULT 0 " & _
            ",ssip_aciklama " & mCNV & "VARCHAR(50) " & _
            " DEFAULT ''" & _
            ",ssip_girdepo INT DEFAULT 0 " & _
            ",ssip_cikdepo INT DEFAULT 0 " & _
            ",ssip_kapat_fl INT DEFAULT 0 " & _
            ",ssip_birim_pntr INT DEFAULT 0 " & _
            " ,bTransfer INT DEFAULT 0)"

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' The optional trans lets a caller group local inserts. When it is left as Nothing, the MAX
    ''' lookup and the INSERT run without a transaction. Every field is written, including
    ''' bTransfer.
    ''' </summary>
    Function Insert_Local(Optional ByVal trans As SqlServerCe.SqlCeTransaction = Nothing)
        Dim SQL_Command As New SqlServerCe.SqlCeCommand
        Dim SQL_Command2 As New SqlServerCe.SqlCeCommand

        ' Numbering trace: with an empty table, MAX is NULL, ssip_RECno stays 0 and then becomes
        ' 1. With a largest stored number of 41, the new row gets 42. A nonzero number, such as
        ' one copied from the server, is kept unchanged.
        If ssip_RECno = 0 Then

            With SQL_Command2
                .Connection = dbConnCE
                .Transaction = trans
                .CommandText = "SELECT MAX(ssip_RECno) as MAXID FROM " & _
                "DEPOLAR_ARASI_SIPARISLER" & _
                " WHERE 1=1 "
                Dim SQLMAXReader As SqlServerCe.SqlCeDataReader = .ExecuteReader
                If SQLMAXReader.Read Then
                    ' The NULL check keeps the empty-table case at 0, so the increment below still
                    ' yields 1.
                    If IsDBNull(SQLMAXReader("MAXID")) = False Then ssip_RECno = SQLMAXReader("MAXID")
                End If
                SQLMAXReader.Close()
                SQLMAXReader.Dispose()
                .Dispose()

            End With

            ssip_RECno += 1
        End If

        With SQL_Command
            .Connection = dbConnCE
            .Transaction = trans
            ' Strings are trimmed, and each single quote becomes a space so the value fits inside
            ' its quoted literal; for example " 12'A " is written as "12 A". Dates go through
            ' SQLDateTime. ssip_RECno is written explicitly because the local table does not
            ' generate it.
            .CommandText = "INSERT INTO " & _
               "DEPOLAR_ARASI_SIPARISLER" & _
               " (ssip_RECno, ssip_RECid_DBCno,ssip_RECid_RECno,ssip_SpecRECno,ssip_iptal,ssip_fileid,ssip_hidden,ssip_kilitli, " & _
"ssip_degisti,ssip_checksum,ssip_create_user,ssip_create_date,ssip_lastup_user,ssip_lastup_date,ssip_special1, " & _
"ssip_special2,ssip_special3,ssip_firmano,ssip_subeno,ssip_tarih,ssip_teslim_tarih,ssip_evrakno_seri, " & _
"ssip_evrakno_sira,ssip_satirno,ssip_belgeno,ssip_belge_tarih,ssip_stok_kod,ssip_miktar,ssip_b_fiyat, " & _
"ssip_tutar,ssip_teslim_miktar,ssip_aciklama,ssip_girdepo,ssip_cikdepo,ssip_kapat_fl,ssip_birim_pntr ,bTransfer) VALUES (" & ssip_RECno & ", " & ssip_RECid_DBCno & "," & ssip_RECid_RECno & "," & ssip_SpecRECno & "," & ssip_iptal & "," & ssip_fileid & "," & ssip_hidden & "," & ssip_kilitli & ", " & ssip_degisti & "," & ssip_checksum & "," & ssip_create_user & "," & SQLDateTime(ssip_create_date) & "," & ssip_lastup_user & "," & SQLDateTime(ssip_lastup_date) & ",'" & Replace(Trim(ssip_special1), "'", " ") & "', '" & Replace(Trim(ssip_special2), "'", " ") & "','" & Replace(Trim(ssip_special3), "'", " ") & "'," & ssip_firmano & "," & ssip_subeno & "," & SQLDateTime(ssip_tarih) & "," & SQLDateTime(ssip_teslim_tarih) & ",'" & Replace(Trim(ssip_evrakno_seri), "'", " ") & "', " & ssip_evrakno_sira & "," & ssip_satirno & ",'" & Replace(Trim(ssip_belgeno), "'", " ") & "'," & SQLDateTime(ssip_belge_tarih) & ",'" & Replace(Trim(ssip_stok_kod), "'", " ") & "'," & CommaToPoint(ssip_miktar) & "," & CommaToPoint(ssip_b_fiyat) & ", " & CommaToPoint(ssip_tutar) & "," & CommaToPoint(ssip_teslim_miktar) & ",'" & Replace(Trim(ssip_aciklama), "'", " ") & "'," & ssip_girdepo & "," & ssip_cikdepo & "," & ssip_kapat_fl & "," & ssip_birim_pntr & " ," & bTransfer & ")"

            .ExecuteNonQuery()
            .Dispose()
        End With


    End Function

    ''' <summary>
    ''' Overwrites every column of all local rows whose ssip_RECno matches, including ssip_RECno
    ''' itself with the same value. If no row matches, nothing changes and no error is raised. The
    ''' optional trans works as in Insert_Local.
    ''' </summary>
    Function Update_Local(Optional ByVal trans As SqlServerCe.SqlCeTransaction = Nothing)
        Dim SQL_Command As New SqlServerCe.SqlCeCommand

        With SQL_Command
            .Connection = dbConnCE
            .Transaction = trans
            .CommandText = "UPDATE " & _
                "DEPOLAR_ARASI_SIPARISLER" & _
                " SET ssip_RECno = " & ssip_RECno & ",ssip_RECid_DBCno = " & ssip_RECid_DBCno & ",ssip_RECid_RECno = " & ssip_RECid_RECno & ",ssip_SpecRECno = " & ssip_SpecRECno & "," & _
"ssip_iptal = " & ssip_iptal & ",ssip_fileid = " & ssip_fileid & ",ssip_hidden = " & ssip_hidden & ",ssip_kilitli = " & ssip_kilitli & "," & _
"ssip_degisti = " & ssip_degisti & ",ssip_checksum = " & ssip_checksum & ",ssip_create_user = " & ssip_create_user & "," & _
"ssip_create_date = " & SQLDateTime(ssip_create_date) & ",ssip_lastup_user = " & ssip_lastup_user & ",ssip_lastup_date = " & SQLDateTime(ssip_lastup_date) & "," & _
"ssip_special1 = '" & Replace(Trim(ssip_special1), "'", " ") & "',ssip_special2 = '" & Replace(Trim(ssip_special2), "'", " ") & "',ssip_special3 = '" & Replace(Trim(ssip_special3), "'", " ") & "'," & _
"ssip_firmano = " & ssip_firmano & ",ssip_subeno = " & ssip_subeno & ",ssip_tarih = " & SQLDateTime(ssip_tarih) & "," & _
"ssip_teslim_tarih = " & SQLDateTime(ssip_teslim_tarih) & ",ssip_evrakno_seri = '" & Replace(Trim(ssip_evrakno_seri), "'", " ") & "',ssip_evrakno_sira = " & ssip_evrakno_sira & "," & _
"ssip_satirno = " & ssip_satirno & ",ssip_belgeno = '" & Replace(Trim(ssip_belgeno), "'", " ") & "',ssip_belge_tarih = " & SQLDateTime(ssip_belge_tarih) & "," & _
"ssip_stok_kod = '" & Replace(Trim(ssip_stok_kod), "'", " ") & "',ssip_miktar = " & CommaToPoint(ssip_miktar) & ",ssip_b_fiyat = " & CommaToPoint(ssip_b_fiyat) & "," & _
"ssip_tutar = " & CommaToPoint(ssip_tutar) & ",ssip_teslim_miktar = " & CommaToPoint(ssip_teslim_miktar) & ",ssip_aciklama = '" & Replace(Trim(ssip_aciklama), "'", " ") & "'," & _
"ssip_girdepo = " & ssip_girdepo & ",ssip_cikdepo = " & ssip_cikdepo & ",ssip_kapat_fl = " & ssip_kapat_fl & "," & _
"ssip_birim_pntr = " & ssip_birim_pntr & " ,bTransfer = " & bTransfer & " WHERE ssip_RECno = " & ssip_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With


    End Function

    ''' <summary>
    ''' Removes every local row carrying the current ssip_RECno. It takes no transaction and, unlike
    ''' Select_Local, does not check that dbConnCE is open first.
    ''' </summary>
    Sub Delete_Local()
        Dim SQL_Command As New SqlServerCe.SqlCeCommand

        With SQL_Command
            .Connection = dbConnCE
            .CommandText = "DELETE FROM " & _
            "DEPOLAR_ARASI_SIPARISLER" & _
            " WHERE ssip_RECno = " & ssip_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Returns False only when dbConnCE is not open. It returns True whether or not a row matched,
    ''' and with no match the fields keep their previous values, so the result cannot be used to
    ''' test whether a row exists.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim SQL_Command As New SqlServerCe.SqlCeCommand

        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then

            Exit Function
        End If

        With SQL_Command
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM " & _
                   "DEPOLAR_ARASI_SIPARISLER" & _
                   " WHERE ssip_RECno = " & ssip_RECno
            Dim SQLReader As SqlServerCe.SqlCeDataReader = .ExecuteReader
            If SQLReader.Read Then
                ' The fallbacks of 0, "" and 1900-01-01 are the same values the constructor uses,
                ' so a NULL column leaves the field looking freshly constructed.
                ssip_RECno = IfDBNull(SQLReader("ssip_RECno"), 0)
                ssip_RECid_DBCno = IfDBNull(SQLReader("ssip_RECid_DBCno"), 0)
                ssip_RECid_RECno = IfDBNull(SQLReader("ssip_RECid_RECno"), 0)
                ssip_SpecRECno = IfDBNull(SQLReader("ssip_SpecRECno"), 0)
                ssip_iptal = IfDBNull(SQLReader("ssip_iptal"), 0)
                ssip_fileid = IfDBNull(SQLReader("ssip_fileid"), 0)
                ssip_hidden = IfDBNull(SQLReader("ssip_hidden"), 0)
                ssip_kilitli = IfDBNull(SQLReader("ssip_kilitli"), 0)
                ssip_degisti = IfDBNull(SQLReader("ssip_degisti"), 0)
                ssip_checksum = IfDBNull(SQLReader("ssip_checksum"), 0)
                ssip_create_user = IfDBNull(SQLReader("ssip_create_user"), 0)
                ssip_create_date = IfDBNull(SQLReader("ssip_create_date"), DateSerial(1900, 1, 1))
                ssip_lastup_user = IfDBNull(SQLReader("ssip_lastup_user"), 0)
                ssip_lastup_date = IfDBNull(SQLReader("ssip_lastup_date"), DateSerial(1900, 1, 1))
                ssip_special1 = IfDBNull(SQLReader("ssip_special1"), "")
                ssip_special2 = IfDBNull(SQLReader("ssip_special2"), "")
                ssip_special3 = IfDBNull(SQLReader("ssip_special3"), "")
                ssip_firmano = IfDBNull(SQLReader("ssip_firmano"), 0)
                ssip_subeno = IfDBNull(SQLReader("ssip_subeno"), 0)
                ssip_tarih = IfDBNull(SQLReader("ssip_tarih"), DateSerial(1900, 1, 1))
                ssip_teslim_tarih = IfDBNull(SQLReader("ssip_teslim_tarih"), DateSerial(1900, 1, 1))
                ssip_evrakno_seri = IfDBNull(SQLReader("ssip_evrakno_seri"), "")
                ssip_evrakno_sira = IfDBNull(SQLReader("ssip_evrakno_sira"), 0)
                ssip_satirno = IfDBNull(SQLReader("ssip_satirno"), 0)
                ssip_belgeno = IfDBNull(SQLReader("ssip_belgeno"), "")
                ssip_belge_tarih = IfDBNull(SQLReader("ssip_belge_tarih"), DateSerial(1900, 1, 1))
                ssip_stok_kod = IfDBNull(SQLReader("ssip_stok_kod"), "")
                ssip_miktar = IfDBNull(SQLReader("ssip_miktar"), 0)
                ssip_b_fiyat = IfDBNull(SQLReader("ssip_b_fiyat"), 0)
                ssip_tutar = IfDBNull(SQLReader("ssip_tutar"), 0)
                ssip_teslim_miktar = IfDBNull(SQLReader("ssip_teslim_miktar"), 0)
                ssip_aciklama = IfDBNull(SQLReader("ssip_aciklama"), "")
                ssip_girdepo = IfDBNull(SQLReader("ssip_girdepo"), 0)
                ssip_cikdepo = IfDBNull(SQLReader("ssip_cikdepo"), 0)
                ssip_kapat_fl = IfDBNull(SQLReader("ssip_kapat_fl"), 0)
                ssip_birim_pntr = IfDBNull(SQLReader("ssip_birim_pntr"), 0)
                ' bTransfer is taken as stored, with no fallback. Insert_Local always supplies it,
                ' and the column defaults to 0.
                bTransfer = SQLReader("bTransfer")

            End If

            SQLReader.Close()
            SQLReader.Dispose()
            .Dispose()

        End With

        Return True


    End Function

    ''' <summary>
    ''' Opens the server connection only when it is closed. YeniBaglanti is False exactly when this
    ''' method opened the connection, and only then does the method call StopDBConn, so a connection
    ''' the caller already had open stays open. It returns False only when the connection cannot be
    ''' opened, and True even when no row matches. bTransfer is not selected.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim SQL_Command As New SqlClient.SqlCommand
        Dim YeniBaglanti As Boolean

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            YeniBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If


        Else
            YeniBaglanti = True

        End If

        With SQL_Command
            .Connection = dbConn
            .CommandText = "SELECT ssip_RECno, ssip_RECid_DBCno,ssip_RECid_RECno,ssip_SpecRECno,ssip_iptal,ssip_fileid,ssip_hidden,ssip_kilitli, " & _
"ssip_degisti,ssip_checksum,ssip_create_user,ssip_create_date,ssip_lastup_user,ssip_lastup_date,ssip_special1, " & _
"ssip_special2,ssip_special3,ssip_firmano,ssip_subeno,ssip_tarih,ssip_teslim_tarih,ssip_evrakno_seri, " & _
"ssip_evrakno_sira,ssip_satirno,ssip_belgeno,ssip_belge_tarih,ssip_stok_kod,ssip_miktar,ssip_b_fiyat, " & _
"ssip_tutar,ssip_teslim_miktar,ssip_aciklama,ssip_girdepo,ssip_cikdepo,ssip_kapat_fl,ssip_birim_pntr " & _
" FROM " & _
"DEPOLAR_ARASI_SIPARISLER" & _
" WHERE ssip_RECno = " & ssip_RECno
            Dim SQLReader As SqlClient.SqlDataReader = .ExecuteReader
            If SQLReader.Read Then
                ssip_RECno = IfDBNull(SQLReader("ssip_RECno"), 0)
                ssip_RECid_DBCno = IfDBNull(SQLReader("ssip_RECid_DBCno"), 0)
                ssip_RECid_RECno = IfDBNull(SQLReader("ssip_RECid_RECno"), 0)
                ssip_SpecRECno = IfDBNull(SQLReader("ssip_SpecRECno"), 0)
                ssip_iptal = IfDBNull(SQLReader("ssip_iptal"), 0)
                ssip_fileid = IfDBNull(SQLReader("ssip_fileid"), 0)
                ssip_hidden = IfDBNull(SQLReader("ssip_hidden"), 0)
                ssip_kilitli = IfDBNull(SQLReader("ssip_kilitli"), 0)
                ssip_degisti = IfDBNull(SQLReader("ssip_degisti"), 0)
                ssip_checksum = IfDBNull(SQLReader("ssip_checksum"), 0)
                ssip_create_user = IfDBNull(SQLReader("ssip_create_user"), 0)
                ssip_create_date = IfDBNull(SQLReader("ssip_create_date"), DateSerial(1900, 1, 1))
                ssip_lastup_user = IfDBNull(SQLReader("ssip_lastup_user"), 0)
                ssip_lastup_date = IfDBNull(SQLReader("ssip_lastup_date"), DateSerial(1900, 1, 1))
                ssip_special1 = IfDBNull(SQLReader("ssip_special1"), "")
                ssip_special2 = IfDBNull(SQLReader("ssip_special2"), "")
                ssip_special3 = IfDBNull(SQLReader("ssip_special3"), "")
                ssip_firmano = IfDBNull(SQLReader("ssip_firmano"), 0)
                ssip_subeno = IfDBNull(SQLReader("ssip_subeno"), 0)
                ssip_tarih = IfDBNull(SQLReader("ssip_tarih"), DateSerial(1900, 1, 1))
                ssip_teslim_tarih = IfDBNull(SQLReader("ssip_teslim_tarih"), DateSerial(1900, 1, 1))
                ssip_evrakno_seri = IfDBNull(SQLReader("ssip_evrakno_seri"), "")
                ssip_evrakno_sira = IfDBNull(SQLReader("ssip_evrakno_sira"), 0)
                ssip_satirno = IfDBNull(SQLReader("ssip_satirno"), 0)
                ssip_belgeno = IfDBNull(SQLReader("ssip_belgeno"), "")
                ssip_belge_tarih = IfDBNull(SQLReader("ssip_belge_tarih"), DateSerial(1900, 1, 1))
                ssip_stok_kod = IfDBNull(SQLReader("ssip_stok_kod"), "")
                ssip_miktar = IfDBNull(SQLReader("ssip_miktar"), 0)
                ssip_b_fiyat = IfDBNull(SQLReader("ssip_b_fiyat"), 0)
                ssip_tutar = IfDBNull(SQLReader("ssip_tutar"), 0)
                ssip_teslim_miktar = IfDBNull(SQLReader("ssip_teslim_miktar"), 0)
                ssip_aciklama = IfDBNull(SQLReader("ssip_aciklama"), "")
                ssip_girdepo = IfDBNull(SQLReader("ssip_girdepo"), 0)
                ssip_cikdepo = IfDBNull(SQLReader("ssip_cikdepo"), 0)
                ssip_kapat_fl = IfDBNull(SQLReader("ssip_kapat_fl"), 0)
                ssip_birim_pntr = IfDBNull(SQLReader("ssip_birim_pntr"), 0)

            End If

            ' The reader is closed before the connection may be stopped, so StopDBConn never runs
            ' while a reader is still open on dbConn.
            SQLReader.Close()
            Select_Online = True

            If YeniBaglanti = False Then StopDBConn()
        End With

    End Function

    ''' <summary>
    ''' trans is attached to the command, so a caller can commit or roll back together the insert,
    ''' its follow-up UPDATE and the identity read. dbConnCE must be open even though only dbConn is
    ''' used.
    ''' </summary>
    Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        ' Any runtime error jumps to hata. The Return True just above that label means the handler
        ' runs only on the error path.
        On Error GoTo hata
        Dim YeniBaglanti As Boolean
        Dim SQL_Command As New SqlClient.SqlCommand
        UploadToServer = False


        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            YeniBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If


        Else
            YeniBaglanti = True

        End If

        With SQL_Command
            .Connection = dbConn
            .Transaction = trans
            Dim Yeni_Kayit As Boolean = True
            ' The branch depends only on ssip_RECno. A row that exists locally but was never
            ' uploaded must still carry 0 here to be inserted on the server.
            If ssip_RECno = 0 Then
                Yeni_Kayit = True
            Else
                Yeni_Kayit = False
            End If

            If Yeni_Kayit = True Then


                ' ssip_RECno is left out, so the server supplies it. Both user columns take
                ' glb_User_no and both date columns take GETDATE(), so the four matching fields
                ' are ignored on insert.
                .CommandText = "INSERT INTO DEPOLAR_ARASI_SIPARISLER" & _
                   " (ssip_RECid_DBCno,ssip_RECid_RECno,ssip_SpecRECno,ssip_iptal,ssip_fileid,ssip_hidden,ssip_kilitli, " & _
                    "ssip_degisti,ssip_checksum,ssip_create_user,ssip_create_date,ssip_lastup_user,ssip_lastup_date,ssip_special1, " & _
                    "ssip_special2,ssip_special3,ssip_firmano,ssip_subeno,ssip_tarih,ssip_teslim_tarih,ssip_evrakno_seri, " & _
                    "ssip_evrakno_sira,ssip_satirno,ssip_belgeno,ssip_belge_tarih,ssip_stok_kod,ssip_miktar,ssip_b_fiyat, " & _
                    "ssip_tutar,ssip_teslim_miktar,ssip_aciklama,ssip_girdepo,ssip_cikdepo,ssip_kapat_fl,ssip_birim_pntr ) VALUES (" & ssip_RECid_DBCno & "," & _
                    ssip_RECid_RECno & "," & ssip_SpecRECno & "," & ssip_iptal & "," & ssip_fileid & "," & ssip_hidden & "," & ssip_kilitli & "," & _
                    ssip_degisti & "," & ssip_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE()," & _
                    "'" & Replace(Trim(ssip_special1), "'", " ") & "','" & Replace(Trim(ssip_special2), "'", " ") & "','" & Replace(Trim(ssip_special3), "'", " ") & "'," & _
                    ssip_firmano & "," & ssip_subeno & "," & SQLDateTime(ssip_tarih) & "," & SQLDateTime(ssip_teslim_tarih) & ", '" & Replace(Trim(ssip_evrakno_seri), "'", " ") & "'," & _
                    ssip_evrakno_sira & "," & ssip_satirno & ",'" & Replace(Trim(ssip_belgeno), "'", " ") & "'," & SQLDateTime(ssip_belge_tarih) & ",'" & Replace(Trim(ssip_stok_kod), "'", " ") & "'," & CommaToPoint(ssip_miktar) & "," & CommaToPoint(ssip_b_fiyat) & "," & _
                    CommaToPoint(ssip_tutar) & "," & CommaToPoint(ssip_teslim_miktar) & ", '" & Replace(Trim(ssip_aciklama), "'", " ") & "'," & ssip_girdepo & "," & ssip_cikdepo & "," & ssip_kapat_fl & "," & ssip_birim_pntr & " )"
                .ExecuteNonQuery()
                ' Finds the row just inserted by matching ssip_RECno to @@IDENTITY, the last
                ' identity value generated on this connection, and copies that number into
                ' ssip_RECid_RECno. It must run on the same connection right after the INSERT,
                ' before any other insert changes @@IDENTITY.
                .CommandText = "UPDATE " & _
                "DEPOLAR_ARASI_SIPARISLER" & _
                " SET ssip_RECid_RECno=ssip_RECno" & _
                " WHERE ssip_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                ' Reads the new number back into the field. For example, if the server assigns
                ' 1057, ssip_RECno becomes 1057 and a later call on this instance takes the UPDATE
                ' branch for row 1057.
                .CommandText = "select @@IDENTITY as RECid"
                Dim SQLReader As SqlClient.SqlDataReader = .ExecuteReader
                If SQLReader.Read Then
                    ssip_RECno = SQLReader("RECid")
                End If
                SQLReader.Close()

            Else
                ' The update leaves ssip_create_date unchanged, stamps ssip_lastup_date with
                ' GETDATE(), and takes ssip_lastup_user from the field rather than from
                ' glb_User_no.
                .CommandText = "UPDATE DEPOLAR_ARASI_SIPARISLER SET ssip_RECid_DBCno = " & ssip_RECid_DBCno & ",ssip_RECid_RECno = " & _
                ssip_RECid_RECno & ",ssip_SpecRECno = " & ssip_SpecRECno & "," & _
    "ssip_iptal = " & ssip_iptal & ",ssip_fileid = " & ssip_fileid & ",ssip_hidden = " & ssip_hidden & ",ssip_kilitli = " & ssip_kilitli & "," & _
    "ssip_degisti = " & ssip_degisti & ",ssip_checksum = " & ssip_checksum & ",ssip_create_user = " & ssip_create_user & "," & _
   "ssip_lastup_user = " & ssip_lastup_user & ",ssip_lastup_date = GETDATE(),ssip_special1 = '" & Replace(Trim(ssip_special1), "'", " ") & "',ssip_special2 = '" & Replace(Trim(ssip_special2), "'", " ") & "',ssip_special3 = '" & Replace(Trim(ssip_special3), "'", " ") & "'," & _
    "ssip_firmano = " & ssip_firmano & ",ssip_subeno = " & ssip_subeno & ",ssip_tarih = " & SQLDateTime(ssip_tarih) & "," & _
    "ssip_teslim_tarih = " & SQLDateTime(ssip_teslim_tarih) & ",ssip_evrakno_seri = '" & Replace(Trim(ssip_evrakno_seri), "'", " ") & "',ssip_evrakno_sira = " & ssip_evrakno_sira & "," & _
    "ssip_satirno = " & ssip_satirno & ",ssip_belgeno = '" & Replace(Trim(ssip_belgeno), "'", " ") & "',ssip_belge_tarih = " & SQLDateTime(ssip_belge_tarih) & "," & _
    "ssip_stok_kod = '" & Replace(Trim(ssip_stok_kod), "'", " ") & "',ssip_miktar = " & CommaToPoint(ssip_miktar) & ",ssip_b_fiyat = " & CommaToPoint(ssip_b_fiyat) & "," & _
    "ssip_tutar = " & CommaToPoint(ssip_tutar) & ",ssip_teslim_miktar = " & CommaToPoint(ssip_teslim_miktar) & ",ssip_aciklama = '" & Replace(Trim(ssip_aciklama), "'", " ") & "'," & _
    "ssip_girdepo = " & ssip_girdepo & ",ssip_cikdepo = " & ssip_cikdepo & ",ssip_kapat_fl = " & ssip_kapat_fl & "," & _
    "ssip_birim_pntr = " & ssip_birim_pntr & " WHERE ssip_RECno = " & ssip_RECno
                .ExecuteNonQuery()
            End If
        End With

        ' The connection is stopped only if this method opened it, matching Select_Online.
        If YeniBaglanti = False Then StopDBConn()

        Return True

' The error path returns False, stops a connection this method opened, and shows the error number
' and description. The field keeps its previous ssip_RECno.
hata:
        UploadToServer = False
        If YeniBaglanti = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Has three modes. With both flags False it wipes the local table and inserts every server row
    ''' that matches sFilter. With only bKaldigiYerdenDevanEt set it keeps local rows and fetches
    ''' only numbers above the local maximum. With bOnlyModified set it fetches rows edited at or
    ''' after the newest local edit time and inserts or updates each one. Progress goes to
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo Son
        Dim YeniBaglanti As Boolean
        Dim SQL_Command As New SqlClient.SqlCommand
        Dim SQL_Command2 As New SqlServerCe.SqlCeCommand
        Dim SQLMaxCommand As New SqlServerCe.SqlCeCommand
        Dim SQLReader As SqlClient.SqlDataReader
        Dim SQLReader2 As SqlServerCe.SqlCeDataReader
        Dim SQLMAXReader As SqlServerCe.SqlCeDataReader
        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            YeniBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If


        Else
            YeniBaglanti = True

        End If

        If bOnlyModified = False Then

            With SQLMaxCommand
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' The wipe runs with no transaction. If the download then fails or is
                    ' cancelled, the local table holds only the rows copied so far, and resume
                    ' mode can continue from there.
                    .CommandText = "DELETE FROM " & _
                       "DEPOLAR_ARASI_SIPARISLER"
                    .ExecuteNonQuery()
                Else

                    .CommandText = "SELECT MAX(ssip_RECno) as MAX_RECno " & _
                    "FROM DEPOLAR_ARASI_SIPARISLER" & _
                    " WHERE 1=1 "
                    SQLMAXReader = .ExecuteReader

                    If SQLMAXReader.Read Then
                        ' Trace: with a local maximum of 500, sFilter gains "AND ssip_RECno >
                        ' 500". With an empty table the fallback makes it "> 0". The fragment
                        ' relies on the trailing space after "WHERE 1=1" in the later queries.
                        sFilter &= "AND ssip_RECno > " & IfDBNull(SQLMAXReader("MAX_RECno"), 0)
                    End If

                    SQLMAXReader.Close()
                    SQLMAXReader.Dispose()


                End If

                .Dispose()
            End With
        Else

            With SQL_Command2
                .Connection = dbConnCE
                ' The newest local edit time is computed under the caller's sFilter. The condition
                ' uses >= rather than >, so if that time is T, rows edited exactly at T are
                ' fetched again and take the Update_Local path. With an empty local table, MAX is
                ' NULL, no condition is added and all rows are fetched.
                .CommandText = "SELECT MAX(ssip_lastup_date) as MAX_EditDate FROM " & _
                "DEPOLAR_ARASI_SIPARISLER" & _
                " WHERE 1=1 " & sFilter
                SQLReader2 = .ExecuteReader
                If SQLReader2.Read Then
                    If IsDBNull(SQLReader2("MAX_EditDate")) = False Then sFilter &= " AND ssip_lastup_date>=" & SQLDateTime(SQLReader2("MAX_EditDate")) & " "
                End If

                SQLReader2.Close()
                SQLReader2.Dispose()
                .Dispose()

            End With


        End If


        With SQL_Command
            .Connection = dbConn
            ' The count uses the same filter as the main query, only to size the progress display.
            ' Both queries use NOLOCK, so they read without waiting on locks and the count can
            ' differ from the rows actually read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM " & _
                "DEPOLAR_ARASI_SIPARISLER WITH (NOLOCK)" & _
                " WHERE 1=1 " & sFilter
            SQLReader = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If SQLReader.Read Then
                glb_ProsesMaxRecord = IfDBNull(SQLReader("ToplamKayit"), 0)
            End If
            SQLReader.Close()

            .CommandText = "SELECT ssip_RECno, ssip_RECid_DBCno,ssip_RECid_RECno,ssip_SpecRECno,ssip_iptal,ssip_fileid,ssip_hidden,ssip_kilitli, " & _
"ssip_degisti,ssip_checksum,ssip_create_user,ssip_create_date,ssip_lastup_user,ssip_lastup_date,ssip_special1, " & _
"ssip_special2,ssip_special3,ssip_firmano,ssip_subeno,ssip_tarih,ssip_teslim_tarih,ssip_evrakno_seri, " & _
"ssip_evrakno_sira,ssip_satirno,ssip_belgeno,ssip_belge_tarih,ssip_stok_kod,ssip_miktar,ssip_b_fiyat, " & _
"ssip_tutar,ssip_teslim_miktar,ssip_aciklama,ssip_girdepo,ssip_cikdepo,ssip_kapat_fl,ssip_birim_pntr  FROM " & _
"DEPOLAR_ARASI_SIPARISLER WITH (NOLOCK)" & _
" WHERE 1=1 " & sFilter
            ' Full and resume modes read in ascending ssip_RECno. Rows therefore arrive locally in
            ' number order, and after a cancel the local maximum marks where a resumed download
            ' should start.
            If bOnlyModified = True Then
                .CommandText &= "  ORDER BY ssip_lastup_date,ssip_RECno "
            Else
                .CommandText &= " ORDER BY ssip_RECno "
            End If

            SQLReader = .ExecuteReader
            While SQLReader.Read
                glb_ProsesActiveRecord += 1
                ' Each server row overwrites the instance fields. When the loop ends, the fields
                ' hold the last row read.
                ssip_RECno = IfDBNull(SQLReader("ssip_RECno"), 0)
                ssip_RECid_DBCno = IfDBNull(SQLReader("ssip_RECid_DBCno"), 0)
                ssip_RECid_RECno = IfDBNull(SQLReader("ssip_RECid_RECno"), 0)
                ssip_SpecRECno = IfDBNull(SQLReader("ssip_SpecRECno"), 0)
                ssip_iptal = IfDBNull(SQLReader("ssip_iptal"), 0)
                ssip_fileid = IfDBNull(SQLReader("ssip_fileid"), 0)
                ssip_hidden = IfDBNull(SQLReader("ssip_hidden"), 0)
                ssip_kilitli = IfDBNull(SQLReader("ssip_kilitli"), 0)
                ssip_degisti = IfDBNull(SQLReader("ssip_degisti"), 0)
                ssip_checksum = IfDBNull(SQLReader("ssip_checksum"), 0)
                ssip_create_user = IfDBNull(SQLReader("ssip_create_user"), 0)
                ssip_create_date = IfDBNull(SQLReader("ssip_create_date"), DateSerial(1900, 1, 1))
                ssip_lastup_user = IfDBNull(SQLReader("ssip_lastup_user"), 0)
                ssip_lastup_date = IfDBNull(SQLReader("ssip_lastup_date"), DateSerial(1900, 1, 1))
                ' Single quotes in text columns are turned into spaces on the way in, in the same
                ' way the write statements do on the way out.
                ssip_special1 = Replace(IfDBNull(SQLReader("ssip_special1"), ""), "'", " ")
                ssip_special2 = Replace(IfDBNull(SQLReader("ssip_special2"), ""), "'", " ")
                ssip_special3 = Replace(IfDBNull(SQLReader("ssip_special3"), ""), "'", " ")
                ssip_firmano = IfDBNull(SQLReader("ssip_firmano"), 0)
                ssip_subeno = IfDBNull(SQLReader("ssip_subeno"), 0)
                ssip_tarih = IfDBNull(SQLReader("ssip_tarih"), DateSerial(1900, 1, 1))
                ssip_teslim_tarih = IfDBNull(SQLReader("ssip_teslim_tarih"), DateSerial(1900, 1, 1))
                ssip_evrakno_seri = Replace(IfDBNull(SQLReader("ssip_evrakno_seri"), ""), "'", " ")
                ssip_evrakno_sira = IfDBNull(SQLReader("ssip_evrakno_sira"), 0)
                ssip_satirno = IfDBNull(SQLReader("ssip_satirno"), 0)
                ssip_belgeno = Replace(IfDBNull(SQLReader("ssip_belgeno"), ""), "'", " ")
                ssip_belge_tarih = IfDBNull(SQLReader("ssip_belge_tarih"), DateSerial(1900, 1, 1))
                ssip_stok_kod = Replace(IfDBNull(SQLReader("ssip_stok_kod"), ""), "'", " ")
                ssip_miktar = IfDBNull(SQLReader("ssip_miktar"), 0)
                ssip_b_fiyat = IfDBNull(SQLReader("ssip_b_fiyat"), 0)
                ssip_tutar = IfDBNull(SQLReader("ssip_tutar"), 0)
                ssip_teslim_miktar = IfDBNull(SQLReader("ssip_teslim_miktar"), 0)
                ssip_aciklama = Replace(IfDBNull(SQLReader("ssip_aciklama"), ""), "'", " ")
                ssip_girdepo = IfDBNull(SQLReader("ssip_girdepo"), 0)
                ssip_cikdepo = IfDBNull(SQLReader("ssip_cikdepo"), 0)
                ssip_kapat_fl = IfDBNull(SQLReader("ssip_kapat_fl"), 0)
                ssip_birim_pntr = IfDBNull(SQLReader("ssip_birim_pntr"), 0)

                ' Plain inserts are used when sFilter is empty (full refresh after the wipe) or in
                ' resume mode, where every fetched number is above the local maximum. Any other
                ' case checks the local table for the number first. A full refresh given a caller
                ' filter therefore still runs that check, although the table was just emptied.
                If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                    Insert_Local()
                Else

                    Dim YeniKayit As Boolean
                    YeniKayit = True
                    ' A fresh command is created for each row because the previous one was
                    ' disposed after its lookup.
                    SQL_Command2 = New SqlServerCe.SqlCeCommand
                    With SQL_Command2
                        .Connection = dbConnCE
                        .CommandText = "SELECT ssip_RECno FROM " & _
                        "DEPOLAR_ARASI_SIPARISLER" & _
                        " WHERE ssip_RECno=" & ssip_RECno

                        SQLMAXReader = .ExecuteReader
                        If SQLMAXReader.Read Then
                            YeniKayit = False
                        End If
                        SQLMAXReader.Close()
                        SQLMAXReader.Dispose()
                        .Dispose()


                        ' Both calls run without a transaction and keep the server's ssip_RECno.
                        ' Because bTransfer is not read from the server, each written row gets the
                        ' instance's current bTransfer value.
                        If YeniKayit Then
                            Insert_Local()
                        Else
                            Update_Local()
                        End If
                    End With

                End If
                ' DoEvents lets the UI repaint and set glb_ProsesCanceled. A cancel exits the loop
                ' but still returns True after closing the reader.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit While

            End While

            SQLReader.Close()
            Download_All_FromServer = True

            If YeniBaglanti = False Then StopDBConn()

        End With
        Exit Function
' The error path closes any reader that was assigned and stops a connection this method opened. It
' then shows the error and returns False, leaving any rows already written in place.
Son:
        If Not SQLReader Is Nothing Then SQLReader.Close()
        If Not SQLMAXReader Is Nothing Then SQLMAXReader.Close()
        If Not SQLReader2 Is Nothing Then SQLReader2.Close()
        If YeniBaglanti = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function
    ''' <summary>
    ''' Drops the local table only when dbConnCE is open and INFORMATION_SCHEMA lists the table;
    ''' otherwise it does nothing. YeniKayit here is True when the table was found.
    ''' </summary>
    Sub DropTable()
        Dim SQL_Command As New SqlServerCe.SqlCeCommand
        If dbConnCE.State <> ConnectionState.Open Then

            Exit Sub
        End If

        Dim YeniKayit As Boolean
        With SQL_Command
            YeniKayit = False
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & "DEPOLAR_ARASI_SIPARISLER" & "'"
            Dim SQLReader As SqlServerCe.SqlCeDataReader = .ExecuteReader
            If SQLReader.Read Then
                YeniKayit = True
            End If
            SQLReader.Close()
            SQLReader.Dispose()
            .Dispose()
        End With
        If YeniKayit = True Then
            SQL_Command = New SqlServerCe.SqlCeCommand
            With SQL_Command
                .Connection = dbConnCE
                .CommandText = "DROP TABLE " & "DEPOLAR_ARASI_SIPARISLER"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets defaults of 0, "" and 1900-01-01. bTransfer is not assigned here, so it keeps Long's
    ''' default of 0. Passing bNoControl as True skips all database access; otherwise the local
    ''' table is created if missing, provided dbConnCE is open.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)

        ssip_RECno = 0
        ssip_RECid_DBCno = 0
        ssip_RECid_RECno = 0
        ssip_SpecRECno = 0
        ssip_iptal = 0
        ssip_fileid = 0
        ssip_hidden = 0
        ssip_kilitli = 0
        ssip_degisti = 0
        ssip_checksum = 0
        ssip_create_user = 0
        ssip_create_date = DateSerial(1900, 1, 1)
        ssip_lastup_user = 0
        ssip_lastup_date = DateSerial(1900, 1, 1)
        ssip_special1 = ""
        ssip_special2 = ""
        ssip_special3 = ""
        ssip_firmano = 0
        ssip_subeno = 0
        ssip_tarih = DateSerial(1900, 1, 1)
        ssip_teslim_tarih = DateSerial(1900, 1, 1)
        ssip_evrakno_seri = ""
        ssip_evrakno_sira = 0
        ssip_satirno = 0
        ssip_belgeno = ""
        ssip_belge_tarih = DateSerial(1900, 1, 1)
        ssip_stok_kod = ""
        ssip_miktar = 0
        ssip_b_fiyat = 0
        ssip_tutar = 0
        ssip_teslim_miktar = 0
        ssip_aciklama = ""
        ssip_girdepo = 0
        ssip_cikdepo = 0
        ssip_kapat_fl = 0
        ssip_birim_pntr = 0

        sFilter = ""


        If bNoControl Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then

            Exit Sub
        End If

        Dim SQL_Command2 As New SqlServerCe.SqlCeCommand
        Dim YeniKayit As Boolean
        With SQL_Command2
            YeniKayit = False
            .Connection = dbConnCE
            ' YeniKayit becomes True when the table is found, so CreateTable_Local runs only when
            ' the lookup returns no row.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & "DEPOLAR_ARASI_SIPARISLER" & "'"
            Dim SQLReader As SqlServerCe.SqlCeDataReader = .ExecuteReader
            If SQLReader.Read Then
                YeniKayit = True
            End If
            SQLReader.Close()
            SQLReader.Dispose()
            .Dispose()
        End With
        If YeniKayit = False Then
            CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo Hata

        UploadToServerQuery = ""

        If ssip_RECno = 0 Then

            ' Unlike UploadToServer, this insert takes ssip_create_date from the field through
            ' SQLDateTime rather than from GETDATE(). Both user columns still use glb_User_no, and
            ' lastup_date uses GETDATE().
            UploadToServerQuery = _
               "INSERT INTO DEPOLAR_ARASI_SIPARISLER" & _
                " (ssip_RECid_DBCno,ssip_RECid_RECno,ssip_SpecRECno,ssip_iptal,ssip_fileid,ssip_hidden,ssip_kilitli, " & _
                "ssip_degisti,ssip_checksum,ssip_create_user,ssip_create_date,ssip_lastup_user,ssip_lastup_date,ssip_special1, " & _
                "ssip_special2,ssip_special3,ssip_firmano,ssip_subeno,ssip_tarih,ssip_teslim_tarih,ssip_evrakno_seri, " & _
                "ssip_evrakno_sira,ssip_satirno,ssip_belgeno,ssip_belge_tarih,ssip_stok_kod,ssip_miktar,ssip_b_fiyat, " & _
                "ssip_tutar,ssip_teslim_miktar,ssip_aciklama,ssip_girdepo,ssip_cikdepo,ssip_kapat_fl,ssip_birim_pntr ) VALUES (" & ssip_RECid_DBCno & "," & _
                ssip_RECid_RECno & "," & ssip_SpecRECno & "," & ssip_iptal & "," & ssip_fileid & "," & ssip_hidden & "," & ssip_kilitli & "," & _
                ssip_degisti & "," & ssip_checksum & "," & glb_User_no & ", " & SQLDateTime(ssip_create_date) & "," & glb_User_no & ",GETDATE()," & _
                "'" & Replace(Trim(ssip_special1), "'", " ") & "','" & Replace(Trim(ssip_special2), "'", " ") & "','" & Replace(Trim(ssip_special3), "'", " ") & "'," & _
                ssip_firmano & "," & ssip_subeno & "," & SQLDateTime(ssip_tarih) & "," & SQLDateTime(ssip_teslim_tarih) & ", '" & Replace(Trim(ssip_evrakno_seri), "'", " ") & "'," & _
                ssip_evrakno_sira & "," & ssip_satirno & ",'" & Replace(Trim(ssip_belgeno), "'", " ") & "'," & SQLDateTime(ssip_belge_tarih) & ",'" & Replace(Trim(ssip_stok_kod), "'", " ") & "'," & CommaToPoint(ssip_miktar) & "," & CommaToPoint(ssip_b_fiyat) & "," & _
                CommaToPoint(ssip_tutar) & "," & CommaToPoint(ssip_teslim_miktar) & ", '" & Replace(Trim(ssip_aciklama), "'", " ") & "'," & ssip_girdepo & "," & ssip_cikdepo & "," & ssip_kapat_fl & "," & ssip_birim_pntr & " )" & vbCrLf

            ' This is the same identity-based copy as in UploadToServer. It holds only if the
            ' script runs these lines in order on one connection, with no other insert in between.
            UploadToServerQuery += "UPDATE " & _
                "DEPOLAR_ARASI_SIPARISLER" & _
                " SET ssip_RECid_RECno=ssip_RECno" & _
                " WHERE ssip_RECno=@@IDENTITY" & vbCrLf

            ' If the server assigns 1057, the script leaves @ssip_RECno = 1057. The caller must
            ' read the number back from the batch, because this instance still holds 0.
            UploadToServerQuery += "SELECT @ssip_RECno=@@IDENTITY" & vbCrLf

        Else

            UploadToServerQuery = "UPDATE DEPOLAR_ARASI_SIPARISLER SET ssip_RECid_DBCno = " & ssip_RECid_DBCno & ",ssip_RECid_RECno = " & _
  ssip_RECid_RECno & ",ssip_SpecRECno = " & ssip_SpecRECno & "," & _
  "ssip_iptal = " & ssip_iptal & ",ssip_fileid = " & ssip_fileid & ",ssip_hidden = " & ssip_hidden & ",ssip_kilitli = " & ssip_kilitli & "," & _
  "ssip_degisti = " & ssip_degisti & ",ssip_checksum = " & ssip_checksum & ",ssip_create_user = " & ssip_create_user & "," & _
 "ssip_lastup_user = " & ssip_lastup_user & ",ssip_lastup_date = GETDATE(),ssip_special1 = '" & Replace(Trim(ssip_special1), "'", " ") & "',ssip_special2 = '" & Replace(Trim(ssip_special2), "'", " ") & "',ssip_special3 = '" & Replace(Trim(ssip_special3), "'", " ") & "'," & _
  "ssip_firmano = " & ssip_firmano & ",ssip_subeno = " & ssip_subeno & ",ssip_tarih = " & SQLDateTime(ssip_tarih) & "," & _
  "ssip_teslim_tarih = " & SQLDateTime(ssip_teslim_tarih) & ",ssip_evrakno_seri = '" & Replace(Trim(ssip_evrakno_seri), "'", " ") & "',ssip_evrakno_sira = " & ssip_evrakno_sira & "," & _
  "ssip_satirno = " & ssip_satirno & ",ssip_belgeno = '" & Replace(Trim(ssip_belgeno), "'", " ") & "',ssip_belge_tarih = " & SQLDateTime(ssip_belge_tarih) & "," & _
  "ssip_stok_kod = '" & Replace(Trim(ssip_stok_kod), "'", " ") & "',ssip_miktar = " & CommaToPoint(ssip_miktar) & ",ssip_b_fiyat = " & CommaToPoint(ssip_b_fiyat) & "," & _
  "ssip_tutar = " & CommaToPoint(ssip_tutar) & ",ssip_teslim_miktar = " & CommaToPoint(ssip_teslim_miktar) & ",ssip_aciklama = '" & Replace(Trim(ssip_aciklama), "'", " ") & "'," & _
  "ssip_girdepo = " & ssip_girdepo & ",ssip_cikdepo = " & ssip_cikdepo & ",ssip_kapat_fl = " & ssip_kapat_fl & "," & _
  "ssip_birim_pntr = " & ssip_birim_pntr & " WHERE ssip_RECno = " & ssip_RECno

            ' For updates the variable receives the existing number, so a caller can read
            ' @ssip_RECno the same way after either branch.
            UploadToServerQuery += vbCrLf & "SELECT @ssip_RECno=" & ssip_RECno & vbCrLf

        End If

        Exit Function
' On error the method shows a message and returns whatever was built so far, which is "" if the
' first assignment failed.
Hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)


    End Function
End Class
