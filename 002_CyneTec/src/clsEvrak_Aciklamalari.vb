''' <summary>
''' Holds one row of the EVRAK_ACIKLAMALARI table in public fields and moves it between a local SQL
''' Server CE database (dbConnCE) and a remote SQL Server (dbConn). The constructor creates the
''' local table when it is missing. Insert_Local, Update_Local, Delete_Local and Select_Local work
''' on the local copy keyed by egk_RECno, while Select_Online, UploadToServer and
''' UploadToServerQuery target the server. Download_All_FromServer reads server rows one at a time
''' into these same fields and writes each one through Insert_Local or Update_Local, so after a call
''' the fields hold the last row read. Every statement is built by joining field values into SQL
''' text, and the methods that reach the server open dbConn themselves only when it is closed, then
''' close it again.
''' </summary>
Public Class clsEVRAK_ACIKLAMALARI
    Implements IDisposable
    ''' <summary>
    ''' Row key used in every WHERE clause of this class. A value of 0 marks a record with no number
    ''' yet: Insert_Local replaces it with the local MAX+1, and UploadToServer treats it as a new
    ''' server row.
    ''' </summary>
    Public egk_RECno As Long
    Public egk_RECid_DBCno As Integer
    ''' <summary>
    ''' After a server insert, UploadToServer copies the new row's egk_RECno into this column on the
    ''' server.
    ''' </summary>
    Public egk_RECid_RECno As Long
    Public egk_SpecRECno As Long
    Public egk_iptal As Long
    Public egk_fileid As Integer
    Public egk_hidden As Long
    Public egk_kilitli As Long
    Public egk_degisti As Long
    Public egk_checksum As Long
    Public egk_create_user As Integer
    ''' <summary>
    ''' Local and server reads substitute 1900-01-01 when the column is NULL. UploadToServer ignores
    ''' this field: it writes GETDATE() on insert and leaves the column unchanged on update.
    ''' </summary>
    Public egk_create_date As Date
    Public egk_lastup_user As Integer
    ''' <summary>
    ''' Download_All_FromServer with bOnlyModified uses the largest local value of this column as
    ''' its lower bound when fetching changes.
    ''' </summary>
    Public egk_lastup_date As Date
    Public egk_special1 As String
    Public egk_special2 As String
    Public egk_special3 As String
    Public egk_dosyano As Integer
    ''' <summary>
    ''' These two are Byte fields although their columns are INT, so a stored value above 255 cannot
    ''' be read back into them.
    ''' </summary>
    Public egk_hareket_tip As Byte
    Public egk_evr_tip As Byte
    Public egk_evr_seri As String
    Public egk_evr_sira As Long
    Public egk_evr_ustkod As String
    Public egk_evr_doksayisi As Integer
    ''' <summary>
    ''' The ten text columns are nVARCHAR(255) locally. Each value is trimmed and has its single
    ''' quotes replaced before it is written.
    ''' </summary>
    Public egk_evracik1 As String
    Public egk_evracik2 As String
    Public egk_evracik3 As String
    Public egk_evracik4 As String
    Public egk_evracik5 As String
    Public egk_evracik6 As String
    Public egk_evracik7 As String
    Public egk_evracik8 As String
    Public egk_evracik9 As String
    Public egk_evracik10 As String
    ''' <summary>
    ''' Written through CommaToPoint in every statement that stores it.
    ''' </summary>
    Public egk_sipgenkarorani As Double
    ''' <summary>
    ''' Exists only in the local table and local statements; no server statement reads or writes it.
    ''' Downloaded rows are therefore stored with whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Download_All_FromServer appends this text verbatim after "WHERE 1=1 ", so it must be empty
    ''' or start with a connective such as " AND ...".
    ''' </summary>
    Public sFilter As String
    ''' <summary>
    ''' Resets every field to its type default: numbers to 0, dates to the Date default, and strings
    ''' to Nothing rather than "". The instance holds no command or reader between calls, so nothing
    ''' else is released here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        egk_RECno = Nothing
        egk_RECid_DBCno = Nothing
        egk_RECid_RECno = Nothing
        egk_SpecRECno = Nothing
        egk_iptal = Nothing
        egk_fileid = Nothing
        egk_hidden = Nothing
        egk_kilitli = Nothing
        egk_degisti = Nothing
        egk_checksum = Nothing
        egk_create_user = Nothing
        egk_create_date = Nothing
        egk_lastup_user = Nothing
        egk_lastup_date = Nothing
        egk_special1 = Nothing
        egk_special2 = Nothing
        egk_special3 = Nothing
        egk_dosyano = Nothing
        egk_hareket_tip = Nothing
        egk_evr_tip = Nothing
        egk_evr_seri = Nothing
        egk_evr_sira = Nothing
        egk_evr_ustkod = Nothing
        egk_evr_doksayisi = Nothing
        egk_evracik1 = Nothing
        egk_evracik2 = Nothing
        egk_evracik3 = Nothing
        egk_evracik4 = Nothing
        egk_evracik5 = Nothing
        egk_evracik6 = Nothing
        egk_evracik7 = Nothing
        egk_evracik8 = Nothing
        egk_evracik9 = Nothing
        egk_evracik10 = Nothing
        egk_sipgenkarorani = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub
    ''' <summary>
    ''' Builds the local schema with its own identity column MID as primary key. egk_RECno is an
    ''' ordinary INT, so local numbering comes from the MAX+1 step in Insert_Local, not from the
    ''' database.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand, retVal
        With cmdCE
            .Connection = dbConnCE
            ' Column widths bound the string fields: 4 characters for egk_special1-3 and
            ' egk_evr_seri, 25 for egk_evr_ustkod, and 255 for each egk_evracik column. The Byte
            ' fields are stored as INT and the ratio as FLOAT.
            .CommandText = "CREATE TABLE EVRAK_ACIKLAMALARI(" & _
                           "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                           ",egk_RECno INT DEFAULT 0  " & _
                           ",egk_RECid_DBCno INT DEFAULT 0 " & _
                           ",egk_RECid_RECno INT DEFAULT 0 " & _
                           ",egk_SpecRECno INT DEFAULT 0 " & _
                           ",egk_iptal INT DEFAULT 0 " & _
                           ",egk_fileid INT DEFAULT 0 " & _
                           ",egk_hidden INT DEFAULT 0 " & _
                           ",egk_kilitli INT DEFAULT 0  " & _
                           ",egk_degisti INT DEFAULT 0 " & _
                           ",egk_checksum INT DEFAULT 0 " & _
                           ",egk_create_user INT DEFAULT 0 " & _
                           ",egk_create_date DATETIME DEFAULT 0 " & _
                           ",egk_lastup_user INT DEFAULT 0 " & _
                           ",egk_lastup_date DATETIME DEFAULT 0 " & _
                           ",egk_special1 nVARCHAR(4)  DEFAULT '' " & _
                           ",egk_special2 nVARCHAR(4)  DEFAULT ''" & _
                           ",egk_special3 nVARCHAR(4)  DEFAULT ''" & _
                           ",egk_dosyano INT DEFAULT 0 " & _
                           ",egk_hareket_tip INT DEFAULT 0 " & _
                           ",egk_evr_tip INT DEFAULT 0 " & _
                           ",egk_evr_seri nVARCHAR(4)  DEFAULT ''" & _
                           ",egk_evr_sira INT DEFAULT 0  " & _
                           ",egk_evr_ustkod nVARCHAR(25)  DEFAULT ''" & _
                           ",egk_evr_doksayisi INT DEFAULT 0 " & _
                           ",egk_evracik1 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik2 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik3 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik4 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik5 nVARCHAR(255)  DEFAULT '' " & _
                           ",egk_evracik6 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik7 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik8 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik9 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_evracik10 nVARCHAR(255)  DEFAULT ''" & _
                           ",egk_sipgenkarorani FLOAT DEFAULT 0 " & _
                           ",bTransfer INT DEFAULT 0)"
            ' Fails if the table already exists, which is why the constructor checks
            ' INFORMATION_SCHEMA before calling this.
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return retVal
    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row. When trans is given, it is used for both the
    ''' numbering query and the insert. A nonzero egk_RECno is kept as is, which lets downloaded
    ''' server rows keep the server's numbers.
    ''' </summary>
    Public Function Insert_Local(Optional ByVal trans As SqlServerCe.SqlCeTransaction = Nothing)
        Dim cmd As New SqlServerCe.SqlCeCommand, cmdMax As New SqlServerCe.SqlCeCommand, retVal
        Dim rsAdo As SqlServerCe.SqlCeDataReader

        ' Numbering step: reads the highest local egk_RECno and adds one. With rows numbered up to
        ' 41, the new row gets 42. On an empty table MAX is NULL, the field stays 0, and the row
        ' gets 1.
        If Me.egk_RECno = 0 Then
            With cmdMax
                .Connection = dbConnCE
                .Transaction = trans
                .CommandText = "SELECT MAX(egk_RECno) as MAXID FROM EVRAK_ACIKLAMALARI WHERE 1=1 "
                rsAdo = .ExecuteReader
                If rsAdo.Read Then
                    If Not IsDBNull(rsAdo.Item("MAXID")) Then
                        egk_RECno = rsAdo.Item("MAXID")
                    End If
                End If
                rsAdo.Close()
                rsAdo.Dispose()
                .Dispose()
                ' The increment runs whether or not a maximum was found, so the 0 left by an empty
                ' table becomes 1.
                Me.egk_RECno = egk_RECno + 1
            End With
        End If

        With cmd
            .Connection = dbConnCE
            .Transaction = trans
            ' Every string field is trimmed, and each single quote becomes a space, so "it's" is
            ' stored as "it s" and the value cannot close its quoted literal early. Dates go
            ' through SQLDateTime.
            .CommandText = "INSERT INTO EVRAK_ACIKLAMALARI (" & _
                "egk_RECno, " & _
                "egk_RECid_DBCno," & _
                "egk_RECid_RECno," & _
                "egk_SpecRECno," & _
                "egk_iptal," & _
                "egk_fileid," & _
                "egk_hidden," & _
                "egk_kilitli, " & _
                "egk_degisti," & _
                "egk_checksum," & _
                "egk_create_user," & _
                "egk_create_date," & _
                "egk_lastup_user," & _
                "egk_lastup_date," & _
                "egk_special1, " & _
                "egk_special2," & _
                "egk_special3," & _
                "egk_dosyano," & _
                "egk_hareket_tip," & _
                "egk_evr_tip," & _
                "egk_evr_seri," & _
                "egk_evr_sira, " & _
                "egk_evr_ustkod," & _
                "egk_evr_doksayisi," & _
                "egk_evracik1," & _
                "egk_evracik2," & _
                "egk_evracik3," & _
                "egk_evracik4," & _
                "egk_evracik5, " & _
                "egk_evracik6," & _
                "egk_evracik7," & _
                "egk_evracik8," & _
                "egk_evracik9," & _
                "egk_evracik10," & _
                "egk_sipgenkarorani," & _
                "bTransfer" & _
                ") VALUES (" & egk_RECno & ", " & egk_RECid_DBCno & "," & egk_RECid_RECno & "," & egk_SpecRECno & "," & egk_iptal & "," & egk_fileid & "," & egk_hidden & "," & egk_kilitli & ", " & egk_degisti & "," & egk_checksum & "," & egk_create_user & "," & SQLDateTime(Me.egk_create_date) & "," & egk_lastup_user & "," & SQLDateTime(Me.egk_lastup_date) & ",'" & Replace(Trim(egk_special1), "'", " ") & "', '" & Replace(Trim(egk_special2), "'", " ") & "','" & Replace(Trim(egk_special3), "'", " ") & "'," & egk_dosyano & "," & egk_hareket_tip & "," & egk_evr_tip & ",'" & Replace(Trim(egk_evr_seri), "'", " ") & "'," & egk_evr_sira & ", '" & Replace(Trim(egk_evr_ustkod), "'", " ") & "'," & egk_evr_doksayisi & ",'" & Replace(Trim(egk_evracik1), "'", " ") & "','" & Replace(Trim(egk_evracik2), "'", " ") & "','" & Replace(Trim(egk_evracik3), "'", " ") & "','" & Replace(Trim(egk_evracik4), "'", " ") & "','" & Replace(Trim(egk_evracik5), "'", " ") & "', '" & Replace(Trim(egk_evracik6), "'", " ") & "','" & Replace(Trim(egk_evracik7), "'", " ") & "','" & Replace(Trim(egk_evracik8), "'", " ") & "','" & Replace(Trim(egk_evracik9), "'", " ") & "','" & Replace(Trim(egk_evracik10), "'", " ") & "'," & CommaToPoint(egk_sipgenkarorani) & "," & bTransfer & ")"
            ' Runs on dbConnCE, which must already be open; this method makes no state check.
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return retVal
    End Function

    ''' <summary>
    ''' Overwrites every column of the local rows whose egk_RECno equals the field, including
    ''' egk_RECno itself with the same value. It runs outside any transaction and changes nothing
    ''' when no row matches.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand, retVal
        With cmdCE
            .Connection = dbConnCE
            ' Uses the same trimming and quote replacement as Insert_Local, so a row saved here
            ' and read back has lost its outer spaces and apostrophes.
            .CommandText = "UPDATE EVRAK_ACIKLAMALARI SET " & _
                      "egk_RECno = " & egk_RECno & _
                      ",egk_RECid_DBCno = " & egk_RECid_DBCno & _
                      ",egk_RECid_RECno = " & egk_RECid_RECno & _
                      ",egk_SpecRECno = " & egk_SpecRECno & _
                      ",egk_iptal = " & egk_iptal & _
                      ",egk_fileid = " & egk_fileid & _
                      ",egk_hidden = " & egk_hidden & _
                      ",egk_kilitli = " & egk_kilitli & _
                      ",egk_degisti = " & egk_degisti & _
                      ",egk_checksum = " & egk_checksum & _
                      ",egk_create_user = " & egk_create_user & _
                      ",egk_create_date = " & SQLDateTime(Me.egk_create_date) & _
                      ",egk_lastup_user = " & egk_lastup_user & _
                      ",egk_lastup_date = " & SQLDateTime(Me.egk_lastup_date) & _
                      ",egk_special1 = '" & Replace(Trim(egk_special1), "'", " ") & _
                      "',egk_special2 = '" & Replace(Trim(egk_special2), "'", " ") & _
                      "',egk_special3 = '" & Replace(Trim(egk_special3), "'", " ") & _
                      "',egk_dosyano = " & egk_dosyano & _
                      ",egk_hareket_tip = " & egk_hareket_tip & _
                      ",egk_evr_tip = " & egk_evr_tip & _
                      ",egk_evr_seri = '" & Replace(Trim(egk_evr_seri), "'", " ") & _
                      "',egk_evr_sira = " & egk_evr_sira & _
                      ",egk_evr_ustkod = '" & Replace(Trim(egk_evr_ustkod), "'", " ") & _
                      "',egk_evr_doksayisi = " & egk_evr_doksayisi & _
                      ",egk_evracik1 = '" & Replace(Trim(egk_evracik1), "'", " ") & _
                      "',egk_evracik2 = '" & Replace(Trim(egk_evracik2), "'", " ") & _
                      "',egk_evracik3 = '" & Replace(Trim(egk_evracik3), "'", " ") & _
                      "',egk_evracik4 = '" & Replace(Trim(egk_evracik4), "'", " ") & _
                      "',egk_evracik5 = '" & Replace(Trim(egk_evracik5), "'", " ") & _
                      "',egk_evracik6 = '" & Replace(Trim(egk_evracik6), "'", " ") & _
                      "',egk_evracik7 = '" & Replace(Trim(egk_evracik7), "'", " ") & _
                      "',egk_evracik8 = '" & Replace(Trim(egk_evracik8), "'", " ") & _
                      "',egk_evracik9 = '" & Replace(Trim(egk_evracik9), "'", " ") & _
                      "',egk_evracik10 = '" & Replace(Trim(egk_evracik10), "'", " ") & _
                      "',egk_sipgenkarorani = " & CommaToPoint(egk_sipgenkarorani) & " " & _
                      ",bTransfer = " & bTransfer & " WHERE egk_RECno = " & egk_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return retVal
    End Function

    ''' <summary>
    ''' Removes every local row carrying this egk_RECno. The fields keep their values, so a later
    ''' Insert_Local would write the row back under the same number.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM EVRAK_ACIKLAMALARI WHERE egk_RECno = " & egk_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False without querying when the local connection is closed. It also returns False,
    ''' with the fields untouched, when no row has this egk_RECno. Otherwise it loads the first
    ''' matching row and returns True.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdCE As New SqlServerCe.SqlCeCommand, rsAdo As SqlServerCe.SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM EVRAK_ACIKLAMALARI WHERE egk_RECno = " & egk_RECno
            rsAdo = .ExecuteReader
            If rsAdo.Read Then
                ' NULL columns fall back through IfDBNull to 0, empty text, or 1900-01-01 for
                ' dates, the same defaults the constructor sets.
                egk_RECno = IfDBNull(rsAdo.Item("egk_RECno"), 0)
                egk_RECid_DBCno = IfDBNull(rsAdo.Item("egk_RECid_DBCno"), 0)
                egk_RECid_RECno = IfDBNull(rsAdo.Item("egk_RECid_RECno"), 0)
                egk_SpecRECno = IfDBNull(rsAdo.Item("egk_SpecRECno"), 0)
                egk_iptal = IfDBNull(rsAdo.Item("egk_iptal"), 0)
                egk_fileid = IfDBNull(rsAdo.Item("egk_fileid"), 0)
                egk_hidden = IfDBNull(rsAdo.Item("egk_hidden"), 0)
                egk_kilitli = IfDBNull(rsAdo.Item("egk_kilitli"), 0)
                egk_degisti = IfDBNull(rsAdo.Item("egk_degisti"), 0)
                egk_checksum = IfDBNull(rsAdo.Item("egk_checksum"), 0)
                egk_create_user = IfDBNull(rsAdo.Item("egk_create_user"), 0)
                egk_create_date = IfDBNull(rsAdo.Item("egk_create_date"), DateSerial(1900, 1, 1))
                egk_lastup_user = IfDBNull(rsAdo.Item("egk_lastup_user"), 0)
                egk_lastup_date = IfDBNull(rsAdo.Item("egk_lastup_date"), DateSerial(1900, 1, 1))
                egk_special1 = IfDBNull(rsAdo.Item("egk_special1"), "")
                egk_special2 = IfDBNull(rsAdo.Item("egk_special2"), "")
                egk_special3 = IfDBNull(rsAdo.Item("egk_special3"), "")
                egk_dosyano = IfDBNull(rsAdo.Item("egk_dosyano"), 0)
                egk_hareket_tip = IfDBNull(rsAdo.Item("egk_hareket_tip"), 0)
                egk_evr_tip = IfDBNull(rsAdo.Item("egk_evr_tip"), 0)
                egk_evr_seri = IfDBNull(rsAdo.Item("egk_evr_seri"), "")
                egk_evr_sira = IfDBNull(rsAdo.Item("egk_evr_sira"), 0)
                egk_evr_ustkod = IfDBNull(rsAdo.Item("egk_evr_ustkod"), "")
                egk_evr_doksayisi = IfDBNull(rsAdo.Item("egk_evr_doksayisi"), 0)
                egk_evracik1 = IfDBNull(rsAdo.Item("egk_evracik1"), "")
                egk_evracik2 = IfDBNull(rsAdo.Item("egk_evracik2"), "")
                egk_evracik3 = IfDBNull(rsAdo.Item("egk_evracik3"), "")
                egk_evracik4 = IfDBNull(rsAdo.Item("egk_evracik4"), "")
                egk_evracik5 = IfDBNull(rsAdo.Item("egk_evracik5"), "")
                egk_evracik6 = IfDBNull(rsAdo.Item("egk_evracik6"), "")
                egk_evracik7 = IfDBNull(rsAdo.Item("egk_evracik7"), "")
                egk_evracik8 = IfDBNull(rsAdo.Item("egk_evracik8"), "")
                egk_evracik9 = IfDBNull(rsAdo.Item("egk_evracik9"), "")
                egk_evracik10 = IfDBNull(rsAdo.Item("egk_evracik10"), "")
                egk_sipgenkarorani = IfDBNull(rsAdo.Item("egk_sipgenkarorani"), 0)
                bTransfer = rsAdo.Item("bTransfer")
                Select_Local = True
            End If
            rsAdo.Close()
            rsAdo.Dispose()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Performs the same lookup as Select_Local, but against the server. If dbConn is closed it
    ''' tries StartDBConn; on failure it shows a message and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand, rsAdo As SqlClient.SqlDataReader, bKapatS As Boolean
        Select_Online = False
        ' bKapatS records whether the caller already had dbConn open. True means leave it open;
        ' False means this call opened it and must stop it at the end.
        If dbConn.State <> ConnectionState.Open Then
            bKapatS = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bKapatS = True
        End If
        With cmd
            .Connection = dbConn
            ' The column list leaves out bTransfer, so that field keeps its current value after a
            ' server read.
            .CommandText = "SELECT egk_RECno, egk_RECid_DBCno,egk_RECid_RECno,egk_SpecRECno,egk_iptal,egk_fileid,egk_hidden,egk_kilitli, egk_degisti,egk_checksum,egk_create_user,egk_create_date,egk_lastup_user,egk_lastup_date,egk_special1, egk_special2,egk_special3,egk_dosyano,egk_hareket_tip,egk_evr_tip,egk_evr_seri,egk_evr_sira, egk_evr_ustkod,egk_evr_doksayisi,egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5, egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10,egk_sipgenkarorani FROM EVRAK_ACIKLAMALARI WHERE egk_RECno = " & egk_RECno
            rsAdo = .ExecuteReader
            If rsAdo.Read Then
                egk_RECno = IfDBNull(rsAdo.Item("egk_RECno"), 0)
                egk_RECid_DBCno = IfDBNull(rsAdo.Item("egk_RECid_DBCno"), 0)
                egk_RECid_RECno = IfDBNull(rsAdo.Item("egk_RECid_RECno"), 0)
                egk_SpecRECno = IfDBNull(rsAdo.Item("egk_SpecRECno"), 0)
                egk_iptal = IfDBNull(rsAdo.Item("egk_iptal"), 0)
                egk_fileid = IfDBNull(rsAdo.Item("egk_fileid"), 0)
                egk_hidden = IfDBNull(rsAdo.Item("egk_hidden"), 0)
                egk_kilitli = IfDBNull(rsAdo.Item("egk_kilitli"), 0)
                egk_degisti = IfDBNull(rsAdo.Item("egk_degisti"), 0)
                egk_checksum = IfDBNull(rsAdo.Item("egk_checksum"), 0)
                egk_create_user = IfDBNull(rsAdo.Item("egk_create_user"), 0)
                egk_create_date = IfDBNull(rsAdo.Item("egk_create_date"), DateSerial(1900, 1, 1))
                egk_lastup_user = IfDBNull(rsAdo.Item("egk_lastup_user"), 0)
                egk_lastup_date = IfDBNull(rsAdo.Item("egk_lastup_date"), DateSerial(1900, 1, 1))
                egk_special1 = IfDBNull(rsAdo.Item("egk_special1"), "")
                egk_special2 = IfDBNull(rsAdo.Item("egk_special2"), "")
                egk_special3 = IfDBNull(rsAdo.Item("egk_special3"), "")
                egk_dosyano = IfDBNull(rsAdo.Item("egk_dosyano"), 0)
                egk_hareket_tip = IfDBNull(rsAdo.Item("egk_hareket_tip"), 0)
                egk_evr_tip = IfDBNull(rsAdo.Item("egk_evr_tip"), 0)
                egk_evr_seri = IfDBNull(rsAdo.Item("egk_evr_seri"), "")
                egk_evr_sira = IfDBNull(rsAdo.Item("egk_evr_sira"), 0)
                egk_evr_ustkod = IfDBNull(rsAdo.Item("egk_evr_ustkod"), "")
                egk_evr_doksayisi = IfDBNull(rsAdo.Item("egk_evr_doksayisi"), 0)
                egk_evracik1 = IfDBNull(rsAdo.Item("egk_evracik1"), "")
                egk_evracik2 = IfDBNull(rsAdo.Item("egk_evracik2"), "")
                egk_evracik3 = IfDBNull(rsAdo.Item("egk_evracik3"), "")
                egk_evracik4 = IfDBNull(rsAdo.Item("egk_evracik4"), "")
                egk_evracik5 = IfDBNull(rsAdo.Item("egk_evracik5"), "")
                egk_evracik6 = IfDBNull(rsAdo.Item("egk_evracik6"), "")
                egk_evracik7 = IfDBNull(rsAdo.Item("egk_evracik7"), "")
                egk_evracik8 = IfDBNull(rsAdo.Item("egk_evracik8"), "")
                egk_evracik9 = IfDBNull(rsAdo.Item("egk_evracik9"), "")
                egk_evracik10 = IfDBNull(rsAdo.Item("egk_evracik10"), "")
                egk_sipgenkarorani = IfDBNull(rsAdo.Item("egk_sipgenkarorani"), 0)
                Select_Online = True
            End If
            rsAdo.Close()
        End With
        ' Stops only a connection that this call started.
        If Not bKapatS Then StopDBConn()
    End Function

    ''' <summary>
    ''' Sends the fields to the server inside the caller's transaction trans. When egk_RECno is 0 it
    ''' inserts a new row and reads back its server number; any other value updates the row with
    ''' that number. Returns True on success. Any runtime error jumps to Hata, which shows the
    ''' error, returns False and closes a connection opened here.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo Hata
        Dim bKapatS As Boolean, bInsertData As Boolean
        Dim cmd As New SqlClient.SqlCommand, rsAdo As SqlClient.SqlDataReader
        UploadToServer = False
        ' A closed local connection ends the call with a message, returning False before the
        ' server is touched.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bKapatS = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bKapatS = True
        End If
        With cmd
            .Connection = dbConn
            .Transaction = trans
            bInsertData = True
            ' A zero key means the record has never reached the server.
            If Me.egk_RECno = 0 Then
                bInsertData = True
            Else
                bInsertData = False

            End If
            If bInsertData Then
                ' egk_RECno is not in the column list, so the server assigns it. The creator and
                ' last-updater both become glb_User_no and both dates become GETDATE(), whatever
                ' the fields hold.
                .CommandText = "INSERT INTO EVRAK_ACIKLAMALARI (" & _
                    "egk_RECid_DBCno," & _
                    "egk_RECid_RECno," & _
                    "egk_SpecRECno," & _
                    "egk_iptal," & _
                    "egk_fileid," & _
                    "egk_hidden," & _
                    "egk_kilitli, " & _
                    "egk_degisti," & _
                    "egk_checksum," & _
                    "egk_create_user," & _
                    "egk_create_date," & _
                    "egk_lastup_user," & _
                    "egk_lastup_date," & _
                    "egk_special1, " & _
                    "egk_special2," & _
                    "egk_special3," & _
                    "egk_dosyano," & _
                    "egk_hareket_tip," & _
                    "egk_evr_tip," & _
                    "egk_evr_seri," & _
                    "egk_evr_sira, " & _
                    "egk_evr_ustkod," & _
                    "egk_evr_doksayisi," & _
                    "egk_evracik1," & _
                    "egk_evracik2," & _
                    "egk_evracik3," & _
                    "egk_evracik4," & _
                    "egk_evracik5, " & _
                    "egk_evracik6," & _
                    "egk_evracik7," & _
                    "egk_evracik8," & _
                    "egk_evracik9," & _
                    "egk_evracik10," & _
                    "egk_sipgenkarorani" & _
                    ") VALUES (" & egk_RECid_DBCno & "," & egk_RECid_RECno & "," & egk_SpecRECno & "," & egk_iptal & "," & egk_fileid & "," & egk_hidden & "," & egk_kilitli & ", " & egk_degisti & "," & egk_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(egk_special1), "'", " ") & "','" & Replace(Trim(egk_special2), "'", " ") & "','" & Replace(Trim(egk_special3), "'", " ") & "'," & egk_dosyano & "," & egk_hareket_tip & "," & egk_evr_tip & ",'" & Replace(Trim(egk_evr_seri), "'", " ") & "', " & egk_evr_sira & ",'" & Replace(Trim(egk_evr_ustkod), "'", " ") & "'," & egk_evr_doksayisi & ",'" & Replace(Trim(egk_evracik1), "'", " ") & "','" & Replace(Trim(egk_evracik2), "'", " ") & "','" & Replace(Trim(egk_evracik3), "'", " ") & "','" & Replace(Trim(egk_evracik4), "'", " ") & "','" & Replace(Trim(egk_evracik5), "'", " ") & "', '" & Replace(Trim(egk_evracik6), "'", " ") & "','" & Replace(Trim(egk_evracik7), "'", " ") & "', '" & Replace(Trim(egk_evracik8), "'", " ") & "','" & Replace(Trim(egk_evracik9), "'", " ") & "','" & Replace(Trim(egk_evracik10), "'", " ") & "'," & CommaToPoint(egk_sipgenkarorani) & " )"
                .ExecuteNonQuery()
                ' Runs before the SELECT below. This UPDATE inserts nothing, so @@IDENTITY still
                ' refers to the row just inserted, and that row's egk_RECid_RECno becomes its own
                ' number.
                .CommandText = "UPDATE EVRAK_ACIKLAMALARI SET egk_RECid_RECno=egk_RECno WHERE egk_RECno=" & "@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                rsAdo = .ExecuteReader
                If rsAdo.Read Then
                    ' Stores the server-assigned number in the instance, so a second call on the
                    ' same object takes the update branch instead of inserting again.
                    egk_RECno = rsAdo.Item("RECid")
                End If
                rsAdo.Close()
            Else
                ' Update branch: the create date is left out and keeps its server value. The
                ' last-updater and last-update date are stamped with glb_User_no and GETDATE(),
                ' while egk_create_user is written from the field.
                .CommandText = "UPDATE EVRAK_ACIKLAMALARI SET " & _
                      "egk_RECid_DBCno = " & egk_RECid_DBCno & _
                      ",egk_RECid_RECno = " & egk_RECid_RECno & _
                      ",egk_SpecRECno = " & egk_SpecRECno & _
                      ",egk_iptal = " & egk_iptal & _
                      ",egk_fileid = " & egk_fileid & _
                      ",egk_hidden = " & egk_hidden & _
                      ",egk_kilitli = " & egk_kilitli & _
                      ",egk_degisti = " & egk_degisti & _
                      ",egk_checksum = " & egk_checksum & _
                      ",egk_create_user = " & egk_create_user & _
                      ",egk_lastup_user = " & glb_User_no & _
                      ",egk_lastup_date = " & "GETDATE()" & _
                      ",egk_special1 = '" & Replace(Trim(egk_special1), "'", " ") & _
                      "',egk_special2 = '" & Replace(Trim(egk_special2), "'", " ") & _
                      "',egk_special3 = '" & Replace(Trim(egk_special3), "'", " ") & _
                      "',egk_dosyano = " & egk_dosyano & _
                      ",egk_hareket_tip = " & egk_hareket_tip & _
                      ",egk_evr_tip = " & egk_evr_tip & _
                      ",egk_evr_seri = '" & Replace(Trim(egk_evr_seri), "'", " ") & _
                      "',egk_evr_sira = " & egk_evr_sira & _
                      ",egk_evr_ustkod = '" & Replace(Trim(egk_evr_ustkod), "'", " ") & _
                      "',egk_evr_doksayisi = " & egk_evr_doksayisi & _
                      ",egk_evracik1 = '" & Replace(Trim(egk_evracik1), "'", " ") & _
                      "',egk_evracik2 = '" & Replace(Trim(egk_evracik2), "'", " ") & _
                      "',egk_evracik3 = '" & Replace(Trim(egk_evracik3), "'", " ") & _
                      "',egk_evracik4 = '" & Replace(Trim(egk_evracik4), "'", " ") & _
                      "',egk_evracik5 = '" & Replace(Trim(egk_evracik5), "'", " ") & _
                      "',egk_evracik6 = '" & Replace(Trim(egk_evracik6), "'", " ") & _
                      "',egk_evracik7 = '" & Replace(Trim(egk_evracik7), "'", " ") & _
                      "',egk_evracik8 = '" & Replace(Trim(egk_evracik8), "'", " ") & _
                      "',egk_evracik9 = '" & Replace(Trim(egk_evracik9), "'", " ") & _
                      "',egk_evracik10 = '" & Replace(Trim(egk_evracik10), "'", " ") & _
                      "',egk_sipgenkarorani = " & CommaToPoint(egk_sipgenkarorani) & _
                      " WHERE egk_RECno = " & egk_RECno
                .ExecuteNonQuery()
            End If
        End With
        If Not bKapatS Then StopDBConn()
        ' Returning here keeps the success path from falling into the Hata handler below.
        Return True
' Error handler reached through On Error GoTo. rsAdo is only assigned on the insert path, hence
' the IsNothing check before closing it.
Hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(rsAdo) Then rsAdo.Close()
        If Not bKapatS Then StopDBConn()
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. With no flags it empties the local table and
    ''' fetches every row matching sFilter. With bKaldigiYerdenDevanEt it keeps local rows and
    ''' fetches only those numbered above the local maximum. With bOnlyModified it fetches rows
    ''' whose egk_lastup_date is at or after the newest local one. Progress goes to
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo Hata
        Dim bKapatS As Boolean, bInsertData As Boolean
        Dim cmd As New SqlClient.SqlCommand, rsAdo As SqlClient.SqlDataReader
        Dim cmdCE As New SqlServerCe.SqlCeCommand, cmdCEMax As New SqlServerCe.SqlCeCommand
        Dim rsAdoMax As SqlServerCe.SqlCeDataReader, rsAdoCE As SqlServerCe.SqlCeDataReader
        ' Working copy of sFilter. The mode branches below extend this copy, so sFilter itself is
        ' left unchanged.
        Dim sQueryFilter As String = sFilter

        Download_All_FromServer = False
        If dbConn.State <> ConnectionState.Open Then
            bKapatS = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bKapatS = True
        End If
        If Not bOnlyModified Then
            With cmdCE
                .Connection = dbConnCE
                If Not bKaldigiYerdenDevanEt Then
                    ' Full reload: all local rows are deleted before any server row is read, so a
                    ' failure later leaves the local table only partly refilled.
                    .CommandText = "DELETE FROM EVRAK_ACIKLAMALARI"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(egk_RECno) as MAX_RECno FROM EVRAK_ACIKLAMALARI WHERE 1=1 "
                    rsAdoMax = .ExecuteReader
                    If rsAdoMax.Read Then
                        ' Resume: the filter gains a lower bound on egk_RECno. If the local
                        ' maximum is 120, the clause is "AND egk_RECno > 120". On an empty table
                        ' IfDBNull yields 0, so every row with a positive number is fetched.
                        sQueryFilter = sQueryFilter & "AND egk_RECno > " & IfDBNull(rsAdoMax.Item("MAX_RECno"), 0)
                    End If
                    rsAdoMax.Close()
                    rsAdoMax.Dispose()
                End If
                .Dispose()
            End With
        Else
            With cmdCE
                .Connection = dbConnCE
                ' Incremental mode: the newest local edit date, taken under the same sFilter,
                ' becomes a >= bound. On an empty local table no date clause is added, and all
                ' rows matching sFilter come down. Using >= refetches rows edited at exactly that
                ' moment, and they go to Update_Local because they already exist locally.
                .CommandText = "SELECT MAX(egk_lastup_date) as MAX_EditDate FROM EVRAK_ACIKLAMALARI WHERE 1=1 " & sFilter
                rsAdoCE = .ExecuteReader

                If rsAdoCE.Read Then
                    If Not IsDBNull(rsAdoCE.Item("MAX_EditDate")) Then
                        sQueryFilter = sQueryFilter & " AND egk_lastup_date>=" & SQLDateTime(rsAdoCE.Item("MAX_EditDate")) & " "
                    End If
                End If
                rsAdoCE.Close()
                rsAdoCE.Dispose()
                .Dispose()
            End With
        End If

        With cmd
            .Connection = dbConn
            ' The count uses the same filter as the fetch, so glb_ProsesMaxRecord matches the
            ' number of rows the loop will see. WITH (NOLOCK) reads without waiting on server
            ' locks.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM EVRAK_ACIKLAMALARI WITH (NOLOCK) WHERE 1=1 "
            .CommandText = .CommandText & sQueryFilter
            rsAdo = .ExecuteReader
            ' Both progress counters are reset on every call, so they describe this run only.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If rsAdo.Read Then
                glb_ProsesMaxRecord = IfDBNull(rsAdo.Item("ToplamKayit"), 0)
            End If
            rsAdo.Close()
            .CommandText = "SELECT egk_RECno, egk_RECid_DBCno,egk_RECid_RECno,egk_SpecRECno,egk_iptal,egk_fileid,egk_hidden,egk_kilitli, egk_degisti,egk_checksum,egk_create_user,egk_create_date,egk_lastup_user,egk_lastup_date,egk_special1, egk_special2,egk_special3,egk_dosyano,egk_hareket_tip,egk_evr_tip,egk_evr_seri,egk_evr_sira, egk_evr_ustkod,egk_evr_doksayisi,egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5, egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10,egk_sipgenkarorani FROM EVRAK_ACIKLAMALARI WITH (NOLOCK) WHERE 1=1 "
            .CommandText = .CommandText & sQueryFilter
            ' Incremental rows arrive in edit-date order and all others in key order. Key order in
            ' a resume keeps each inserted egk_RECno above the ones already stored.
            If bOnlyModified Then
                .CommandText = .CommandText & "  ORDER BY egk_lastup_date,egk_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY egk_RECno "
            End If
            rsAdo = .ExecuteReader
            Do While rsAdo.Read
                ' Incremented before the row is written, so the count includes the row being
                ' processed if an error occurs.
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                egk_RECno = IfDBNull(rsAdo.Item("egk_RECno"), 0)
                egk_RECid_DBCno = IfDBNull(rsAdo.Item("egk_RECid_DBCno"), 0)
                egk_RECid_RECno = IfDBNull(rsAdo.Item("egk_RECid_RECno"), 0)
                egk_SpecRECno = IfDBNull(rsAdo.Item("egk_SpecRECno"), 0)
                egk_iptal = IfDBNull(rsAdo.Item("egk_iptal"), 0)
                egk_fileid = IfDBNull(rsAdo.Item("egk_fileid"), 0)
                egk_hidden = IfDBNull(rsAdo.Item("egk_hidden"), 0)
                egk_kilitli = IfDBNull(rsAdo.Item("egk_kilitli"), 0)
                egk_degisti = IfDBNull(rsAdo.Item("egk_degisti"), 0)
                egk_checksum = IfDBNull(rsAdo.Item("egk_checksum"), 0)
                egk_create_user = IfDBNull(rsAdo.Item("egk_create_user"), 0)
                egk_create_date = IfDBNull(rsAdo.Item("egk_create_date"), DateSerial(1900, 1, 1))
                egk_lastup_user = IfDBNull(rsAdo.Item("egk_lastup_user"), 0)
                egk_lastup_date = IfDBNull(rsAdo.Item("egk_lastup_date"), DateSerial(1900, 1, 1))
                ' Quotes are replaced as rows arrive, so the local text already has spaces where
                ' the server text had apostrophes.
                egk_special1 = Replace(IfDBNull(rsAdo.Item("egk_special1"), ""), "'", " ")
                egk_special2 = Replace(IfDBNull(rsAdo.Item("egk_special2"), ""), "'", " ")
                egk_special3 = Replace(IfDBNull(rsAdo.Item("egk_special3"), ""), "'", " ")
                egk_dosyano = IfDBNull(rsAdo.Item("egk_dosyano"), 0)
                egk_hareket_tip = IfDBNull(rsAdo.Item("egk_hareket_tip"), 0)
                egk_evr_tip = IfDBNull(rsAdo.Item("egk_evr_tip"), 0)
                egk_evr_seri = Replace(IfDBNull(rsAdo.Item("egk_evr_seri"), ""), "'", " ")
                egk_evr_sira = IfDBNull(rsAdo.Item("egk_evr_sira"), 0)
                egk_evr_ustkod = Replace(IfDBNull(rsAdo.Item("egk_evr_ustkod"), ""), "'", " ")
                egk_evr_doksayisi = IfDBNull(rsAdo.Item("egk_evr_doksayisi"), 0)
                egk_evracik1 = Replace(IfDBNull(rsAdo.Item("egk_evracik1"), ""), "'", " ")
                egk_evracik2 = Replace(IfDBNull(rsAdo.Item("egk_evracik2"), ""), "'", " ")
                egk_evracik3 = Replace(IfDBNull(rsAdo.Item("egk_evracik3"), ""), "'", " ")
                egk_evracik4 = Replace(IfDBNull(rsAdo.Item("egk_evracik4"), ""), "'", " ")
                egk_evracik5 = Replace(IfDBNull(rsAdo.Item("egk_evracik5"), ""), "'", " ")
                egk_evracik6 = Replace(IfDBNull(rsAdo.Item("egk_evracik6"), ""), "'", " ")
                egk_evracik7 = Replace(IfDBNull(rsAdo.Item("egk_evracik7"), ""), "'", " ")
                egk_evracik8 = Replace(IfDBNull(rsAdo.Item("egk_evracik8"), ""), "'", " ")
                egk_evracik9 = Replace(IfDBNull(rsAdo.Item("egk_evracik9"), ""), "'", " ")
                egk_evracik10 = Replace(IfDBNull(rsAdo.Item("egk_evracik10"), ""), "'", " ")
                egk_sipgenkarorani = IfDBNull(rsAdo.Item("egk_sipgenkarorani"), 0)
                ' Inserts directly when the filter is empty or when resuming a full download. In a
                ' resume every fetched key is above the local maximum, and after a full reload
                ' with no filter the table was just emptied, so no local row can share the number.
                If sQueryFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    Insert_Local()
                Else
                    ' Otherwise the local table is probed by key. A match is overwritten through
                    ' Update_Local; no match is added through Insert_Local, which keeps the
                    ' server's nonzero egk_RECno.
                    bInsertData = True
                    cmdCEMax = New SqlServerCe.SqlCeCommand
                    With cmdCEMax
                        .Connection = dbConnCE
                        .CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI WHERE egk_RECno=" & egk_RECno
                        rsAdoMax = .ExecuteReader
                        If rsAdoMax.Read Then
                            bInsertData = False
                        End If
                        rsAdoMax.Close()
                        rsAdoMax.Dispose()
                        .Dispose()
                    End With
                    If bInsertData Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If
                ' DoEvents lets the interface process events between rows, which is how
                ' glb_ProsesCanceled can change during the loop. A cancel exits the loop, and the
                ' method still returns True with the rows written so far.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do
            Loop
            rsAdo.Close()
        End With
        Download_All_FromServer = True
        If Not bKapatS Then StopDBConn()
        Exit Function
' Shows the error, closes whichever readers were opened, disposes cmdCE and stops a server
' connection opened here. The result stays False from the start of the function, and rows already
' written locally remain, because Insert_Local and Update_Local run without a transaction here.
Hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(rsAdo) Then rsAdo.Close()
        If Not IsNothing(rsAdoMax) Then rsAdoMax.Close()
        If Not IsNothing(rsAdoCE) Then rsAdoCE.Close()
        If Not IsNothing(cmdCE) Then cmdCE.Dispose()
        If Not bKapatS Then StopDBConn()
    End Function

    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA lists it, so the call does nothing on a
    ''' missing table or a closed local connection.
    ''' </summary>
    Public Sub DropTable()
        Dim bTableCreated As Boolean
        Dim cmdCE As New SqlServerCe.SqlCeCommand, rsAdo As SqlServerCe.SqlCeDataReader
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        bTableCreated = False
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='EVRAK_ACIKLAMALARI'"
            rsAdo = .ExecuteReader
            If rsAdo.Read Then
                bTableCreated = True
            End If
            rsAdo.Close()
            rsAdo.Dispose()
            .Dispose()
        End With
        If bTableCreated Then
            ' A fresh command is needed because the first one was disposed after the existence
            ' check.
            cmdCE = New SqlServerCe.SqlCeCommand
            With cmdCE
                .Connection = dbConnCE
                .CommandText = "DROP TABLE EVRAK_ACIKLAMALARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets every field to its empty default: 0, "", or 1900-01-01 for dates. Unless bNoControl is
    ''' True, it then creates the local table when the local connection is open and the table is not
    ''' listed. bTransfer is not assigned here and keeps the Long default of 0.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Me.egk_RECno = 0
        Me.egk_RECid_DBCno = 0
        Me.egk_RECid_RECno = 0
        Me.egk_SpecRECno = 0
        Me.egk_iptal = 0
        Me.egk_fileid = 0
        Me.egk_hidden = 0
        Me.egk_kilitli = 0
        Me.egk_degisti = 0
        Me.egk_checksum = 0
        Me.egk_create_user = 0
        Me.egk_create_date = DateSerial(1900, 1, 1)
        Me.egk_lastup_user = 0
        Me.egk_lastup_date = DateSerial(1900, 1, 1)
        Me.egk_special1 = ""
        Me.egk_special2 = ""
        Me.egk_special3 = ""
        Me.egk_dosyano = 0
        Me.egk_hareket_tip = 0
        Me.egk_evr_tip = 0
        Me.egk_evr_seri = ""
        Me.egk_evr_sira = 0
        Me.egk_evr_ustkod = ""
        Me.egk_evr_doksayisi = 0
        Me.egk_evracik1 = ""
        Me.egk_evracik2 = ""
        Me.egk_evracik3 = ""
        Me.egk_evracik4 = ""
        Me.egk_evracik5 = ""
        Me.egk_evracik6 = ""
        Me.egk_evracik7 = ""
        Me.egk_evracik8 = ""
        Me.egk_evracik9 = ""
        Me.egk_evracik10 = ""
        Me.egk_sipgenkarorani = 0
        Me.sFilter = ""
        ' With bNoControl True the constructor does no database work at all.
        If bNoControl Then Exit Sub
        Dim cmdCE As New SqlServerCe.SqlCeCommand, rsAdo As SqlServerCe.SqlCeDataReader
        Dim bTableCreated As Boolean
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        bTableCreated = False
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='EVRAK_ACIKLAMALARI'"
            rsAdo = .ExecuteReader
            If rsAdo.Read Then
                bTableCreated = True
            End If
            rsAdo.Close()
            rsAdo.Dispose()
            .Dispose()
        End With
        ' Because this check matches the one in DropTable, calling DropTable and then constructing
        ' a new instance rebuilds an empty local table.
        If Not bTableCreated Then CreateTable_Local()
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo Hata
        UploadToServerQuery = ""
        Dim sText As String
            sText = "INSERT INTO EVRAK_ACIKLAMALARI (" & _
                    "egk_RECid_DBCno," & _
                    "egk_RECid_RECno," & _
                    "egk_SpecRECno," & _
                    "egk_iptal," & _
                    "egk_fileid," & _
                    "egk_hidden," & _
                    "egk_kilitli, " & _
                    "egk_degisti," & _
                    "egk_checksum," & _
                    "egk_create_user," & _
                    "egk_create_date," & _
                    "egk_lastup_user," & _
                    "egk_lastup_date," & _
                    "egk_special1, " & _
                    "egk_special2," & _
                    "egk_special3," & _
                    "egk_dosyano," & _
                    "egk_hareket_tip," & _
                    "egk_evr_tip," & _
                    "egk_evr_seri," & _
                    "egk_evr_sira, " & _
                    "egk_evr_ustkod," & _
                    "egk_evr_doksayisi," & _
                    "egk_evracik1," & _
                    "egk_evracik2," & _
                    "egk_evracik3," & _
                    "egk_evracik4," & _
                    "egk_evracik5, " & _
                    "egk_evracik6," & _
                    "egk_evracik7," & _
                    "egk_evracik8," & _
                    "egk_evracik9," & _
                    "egk_evracik10," & _
                    "egk_sipgenkarorani" & _
                    ") VALUES (" & egk_RECid_DBCno & "," & egk_RECid_RECno & "," & egk_SpecRECno & "," & egk_iptal & "," & egk_fileid & "," & egk_hidden & "," & egk_kilitli & ", " & egk_degisti & "," & egk_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(egk_special1), "'", " ") & "','" & Replace(Trim(egk_special2), "'", " ") & "','" & Replace(Trim(egk_special3), "'", " ") & "'," & egk_dosyano & "," & egk_hareket_tip & "," & egk_evr_tip & ",'" & Replace(Trim(egk_evr_seri), "'", " ") & "', " & egk_evr_sira & ",'" & Replace(Trim(egk_evr_ustkod), "'", " ") & "'," & egk_evr_doksayisi & ",'" & Replace(Trim(egk_evracik1), "'", " ") & "','" & Replace(Trim(egk_evracik2), "'", " ") & "','" & Replace(Trim(egk_evracik3), "'", " ") & "','" & Replace(Trim(egk_evracik4), "'", " ") & "','" & Replace(Trim(egk_evracik5), "'", " ") & "', '" & Replace(Trim(egk_evracik6), "'", " ") & "','" & Replace(Trim(egk_evracik7), "'", " ") & "', '" & Replace(Trim(egk_evracik8), "'", " ") & "','" & Replace(Trim(egk_evracik9), "'", " ") & "','" & Replace(Trim(egk_evracik10), "'", " ") & "'," & CommaToPoint(egk_sipgenkarorani) & " )" & vbNewLine

            ' Placed before the SELECT so that @@IDENTITY still names the inserted row when the
            ' variable is set, and that row's egk_RECid_RECno becomes its own number.
            sText = sText & "UPDATE EVRAK_ACIKLAMALARI SET egk_RECid_RECno=egk_RECno WHERE egk_RECno=" & "@@IDENTITY" & vbNewLine
            sText = sText & "SELECT @egk_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery = sText
        Exit Function
Hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
End Class
