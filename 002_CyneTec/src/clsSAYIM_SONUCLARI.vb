Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsSAYIM_SONUCLARI
    ''' <summary>
    ''' Key that ties the object to a row. Update_Local, Delete_Local, Select_Local, Select_Online
    ''' and the server UPDATE all filter on it. A value of 0 makes Insert_Local pick a new local
    ''' number, and makes UploadToServer and UploadToServerQuery take their INSERT path.
    ''' </summary>
    Public sym_RECno As Long = 0
    Public sym_RECid_DBCno As Integer = 0
    ''' <summary>
    ''' On the server INSERT path a follow-up UPDATE overwrites this column with the new row's
    ''' sym_RECno. The update path writes whatever the object holds.
    ''' </summary>
    Public sym_RECid_RECno As Long = 0
    Public sym_SpecRECno As Long = 0
    Public sym_iptal As Long = 0
    Public sym_fileid As Integer = 0
    Public sym_hidden As Long = 0
    Public sym_kilitli As Long = 0
    Public sym_degisti As Long = 0
    Public sym_checksum As Long = 0
    ''' <summary>
    ''' On a server INSERT, sym_create_user and sym_lastup_user are replaced by glb_User_no and both
    ''' dates by GETDATE(). On a server UPDATE, both user fields are written from the object,
    ''' sym_create_date is left alone and sym_lastup_date is set to GETDATE().
    ''' </summary>
    Public sym_create_user As Integer = 0
    ''' <summary>
    ''' The 1900-01-01 default is the same value the select and download methods substitute when a
    ''' date column is null.
    ''' </summary>
    Public sym_create_date As Date = DateSerial(1900, 1, 1)
    Public sym_lastup_user As Integer = 0
    Public sym_lastup_date As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' In the local table the three special columns and the reyon, koridor and raf codes are
    ''' nVARCHAR(4). The stock code, barkod, parti and seri columns are nVARCHAR(25).
    ''' </summary>
    Public sym_special1 As String = ""
    Public sym_special2 As String = ""
    Public sym_special3 As String = ""
    Public sym_tarihi As Date = DateSerial(1900, 1, 1)
    Public sym_depono As Long = 0
    Public sym_evrakno As Long = 0
    Public sym_satirno As Long = 0
    Public sym_Stokkodu As String = ""
    Public sym_reyonkodu As String = ""
    Public sym_koridorkodu As String = ""
    Public sym_rafkodu As String = ""
    ''' <summary>
    ''' Every insert and update in this class passes the five sym_miktar values through CommaToPoint
    ''' before splicing them into the SQL text. Locally they are FLOAT columns.
    ''' </summary>
    Public sym_miktar1 As Double = 0
    Public sym_miktar2 As Double = 0
    Public sym_miktar3 As Double = 0
    Public sym_miktar4 As Double = 0
    Public sym_miktar5 As Double = 0
    ''' <summary>
    ''' A Byte, so it holds 0 to 255, while its local column is INT.
    ''' </summary>
    Public sym_birim_pntr As Byte = 0
    Public sym_barkod As String = ""
    Public sym_renkno As Long = 0
    Public sym_bedenno As Long = 0
    Public sym_parti_kodu As String = ""
    Public sym_lot_no As Long = 0
    Public sym_serino As String = ""
    ''' <summary>
    ''' Exists only in the local table. Insert_Local, Update_Local and Select_Local carry it, but no
    ''' server query reads or writes it. Download_All_FromServer therefore writes each row with
    ''' whatever value the object already holds. It has no initializer, so it starts at 0.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Extra SQL appended right after "WHERE 1=1" in Download_All_FromServer, both to the local MAX
    ''' query and to the server queries. It must be empty or start with a joiner, for example " AND
    ''' sym_depono=3".
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local SAYIM_SONUCLARI table on dbConnCE. MID is an identity primary key kept
    ''' separate from sym_RECno, which has no uniqueness constraint here. The constructor calls this
    ''' only after finding the table missing.
    ''' </summary>
    Function CreateTable_Local()
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        With cmdLocal
            .Connection = dbConnCE
            ' Column types follow the fields: INT for the Long and Integer fields, FLOAT for the
            ' quantities, DATETIME with DEFAULT 0 for dates, and nVARCHAR(4) or nVARCHAR(25) for
            ' strings.
            .CommandText = "CREATE TABLE SAYIM_SONUCLARI(MID INT IDENTITY(1,1) PRIMARY KEY ,sym_RECno INT DEFAULT 0 " &
            " ,sym_RECid_DBCno INT DEFAULT 0 " &
            ",sym_RECid_RECno INT DEFAULT 0 " &
            ",sym_SpecRECno INT DEFAULT 0 " &
            ",sym_iptal INT DEFAULT 0 " &
            ",sym_fileid INT DEFAULT 0 " &
            ",sym_hidden INT DEFAULT 0 " &
            ",sym_kilitli INT DEFAULT 0  " &
            ",sym_degisti INT DEFAULT 0 " &
            ",sym_checksum INT DEFAULT 0 " &
            ",sym_create_user INT DEFAULT 0 " &
            ",sym_create_date DATETIME DEFAULT 0 " &
            ",sym_lastup_user INT DEFAULT 0 " &
            ",sym_lastup_date DATETIME DEFAULT 0 " &
            ",sym_special1 nVARCHAR(4)  DEFAULT '' " &
            ",sym_special2 nVARCHAR(4)  DEFAULT ''" &
            ",sym_special3 nVARCHAR(4)  DEFAULT ''" &
            ",sym_tarihi DATETIME DEFAULT 0 " &
            ",sym_depono INT DEFAULT 0 " &
            ",sym_evrakno INT DEFAULT 0 " &
            ",sym_satirno INT DEFAULT 0 " &
            ",sym_Stokkodu nVARCHAR(25)  DEFAULT '' " &
            ",sym_reyonkodu nVARCHAR(4)  DEFAULT ''" &
            ",sym_koridorkodu nVARCHAR(4)  DEFAULT ''" &
            ",sym_rafkodu nVARCHAR(4)  DEFAULT ''" &
            ",sym_miktar1 FLOAT DEFAULT 0 " &
            ",sym_miktar2 FLOAT DEFAULT 0 " &
            ",sym_miktar3 FLOAT DEFAULT 0 " &
            ",sym_miktar4 FLOAT DEFAULT 0  " &
            ",sym_miktar5 FLOAT DEFAULT 0 " &
            ",sym_birim_pntr INT DEFAULT 0 " &
            ",sym_barkod nVARCHAR(25)  DEFAULT ''" &
            ",sym_renkno INT DEFAULT 0 " &
            ",sym_bedenno INT DEFAULT 0 " &
            ",sym_parti_kodu nVARCHAR(25)  DEFAULT ''" &
            ",sym_lot_no INT DEFAULT 0  " &
            ",sym_serino nVARCHAR(25)  DEFAULT ''" &
            ",bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the object's fields as a new local row. When sym_RECno is 0, it first takes
    ''' MAX(sym_RECno) plus one and stores the result back in the field, so the caller sees the
    ''' number used. A nonzero sym_RECno, as supplied by Download_All_FromServer, is written
    ''' unchanged.
    ''' </summary>
    Function Insert_Local()
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim cmdMaxId As New SqlServerCe.SqlCeCommand
        Dim dtrLocal As SqlCeDataReader

        ' Example: if local rows are numbered up to 41, the new row gets 42. An empty table
        ' returns a null MAX, so sym_RECno stays 0 and the increment below makes it 1.
        If sym_RECno = 0 Then
            With cmdMaxId
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(sym_RECno) as MAXID FROM SAYIM_SONUCLARI WHERE 1=1 "
                dtrLocal = .ExecuteReader
                If dtrLocal.Read Then
                    If Not IsDBNull(dtrLocal("MAXID")) Then
                        sym_RECno = dtrLocal("MAXID")
                    End If
                End If
                dtrLocal.Close()
                dtrLocal.Dispose()
                .Dispose()
                ' The increment runs whether or not a MAX value was read, which is what turns the
                ' empty-table case into 1.
                sym_RECno += 1
            End With
        End If

        With cmdLocal
            .Connection = dbConnCE
            ' Values are spliced straight into the statement. Strings are trimmed and each single
            ' quote becomes a space, so "O'NE " is stored as "O NE". Dates go through SQLDateTime
            ' and quantities through CommaToPoint.
            .CommandText = "INSERT INTO SAYIM_SONUCLARI " &
            "(sym_RECno, sym_RECid_DBCno,sym_RECid_RECno,sym_SpecRECno,sym_iptal,sym_fileid,sym_hidden,sym_kilitli, " &
            "sym_degisti,sym_checksum,sym_create_user,sym_create_date,sym_lastup_user,sym_lastup_date,sym_special1, " &
            "sym_special2,sym_special3,sym_tarihi,sym_depono,sym_evrakno,sym_satirno,sym_Stokkodu, " &
            "sym_reyonkodu,sym_koridorkodu,sym_rafkodu,sym_miktar1,sym_miktar2,sym_miktar3,sym_miktar4, " &
            "sym_miktar5,sym_birim_pntr,sym_barkod,sym_renkno,sym_bedenno,sym_parti_kodu,sym_lot_no, " &
            "sym_serino,bTransfer) VALUES " &
            "(" & sym_RECno & ", " & sym_RECid_DBCno & "," & sym_RECid_RECno & "," & sym_SpecRECno & "," & sym_iptal & "," & sym_fileid & "," & sym_hidden & "," & sym_kilitli & ", " &
            sym_degisti & "," & sym_checksum & "," & sym_create_user & "," & SQLDateTime(sym_create_date) & "," & sym_lastup_user & "," & SQLDateTime(sym_lastup_date) & ",'" & Replace(Trim(sym_special1), "'", " ") & "', " &
            "'" & Replace(Trim(sym_special2), "'", " ") & "','" & Replace(Trim(sym_special3), "'", " ") & "'," & SQLDateTime(sym_tarihi) & "," & sym_depono & "," & sym_evrakno & "," & sym_satirno & ",'" & Replace(Trim(sym_Stokkodu), "'", " ") & "', " &
            "'" & Replace(Trim(sym_reyonkodu), "'", " ") & "','" & Replace(Trim(sym_koridorkodu), "'", " ") & "','" & Replace(Trim(sym_rafkodu), "'", " ") & "'," & CommaToPoint(sym_miktar1) & "," & CommaToPoint(sym_miktar2) & "," & CommaToPoint(sym_miktar3) & "," & CommaToPoint(sym_miktar4) & ", " &
            CommaToPoint(sym_miktar5) & "," & sym_birim_pntr & ",'" & Replace(Trim(sym_barkod), "'", " ") & "'," & sym_renkno & "," & sym_bedenno & ",'" & Replace(Trim(sym_parti_kodu), "'", " ") & "'," & sym_lot_no & ", '" & Replace(Trim(sym_serino), "'", " ") & "'," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Overwrites every column, sym_RECno included, of the local rows whose sym_RECno equals the
    ''' field. If no row matches, the statement changes nothing and raises no error. Callers that
    ''' need insert-or-update must check for the row first, as Download_All_FromServer does.
    ''' </summary>
    Function Update_Local()
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        With cmdLocal
            .Connection = dbConnCE
            ' Strings, dates and quantities are formatted with the same rules as in Insert_Local.
            .CommandText = "UPDATE SAYIM_SONUCLARI SET sym_RECno = " & sym_RECno &
            ",sym_RECid_DBCno = " & sym_RECid_DBCno &
            ",sym_RECid_RECno = " & sym_RECid_RECno &
            ",sym_SpecRECno = " & sym_SpecRECno &
            ",sym_iptal = " & sym_iptal &
            ",sym_fileid = " & sym_fileid &
            ",sym_hidden = " & sym_hidden &
            ",sym_kilitli = " & sym_kilitli &
            ",sym_degisti = " & sym_degisti &
            ",sym_checksum = " & sym_checksum &
            ",sym_create_user = " & sym_create_user &
            ",sym_create_date = " & SQLDateTime(sym_create_date) &
            ",sym_lastup_user = " & sym_lastup_user &
            ",sym_lastup_date = " & SQLDateTime(sym_lastup_date) &
            ",sym_special1 = '" & Replace(Trim(sym_special1), "'", " ") & "'" &
            ",sym_special2 = '" & Replace(Trim(sym_special2), "'", " ") & "'" &
            ",sym_special3 = '" & Replace(Trim(sym_special3), "'", " ") & "'" &
            ",sym_tarihi = " & SQLDateTime(sym_tarihi) &
            ",sym_depono = " & sym_depono &
            ",sym_evrakno = " & sym_evrakno &
            ",sym_satirno = " & sym_satirno &
            ",sym_Stokkodu = '" & Replace(Trim(sym_Stokkodu), "'", " ") & "'" &
            ",sym_reyonkodu = '" & Replace(Trim(sym_reyonkodu), "'", " ") & "'" &
            ",sym_koridorkodu = '" & Replace(Trim(sym_koridorkodu), "'", " ") & "'" &
            ",sym_rafkodu = '" & Replace(Trim(sym_rafkodu), "'", " ") & "'" &
            ",sym_miktar1 = " & CommaToPoint(sym_miktar1) &
            ",sym_miktar2 = " & CommaToPoint(sym_miktar2) &
            ",sym_miktar3 = " & CommaToPoint(sym_miktar3) &
            ",sym_miktar4 = " & CommaToPoint(sym_miktar4) &
            ",sym_miktar5 = " & CommaToPoint(sym_miktar5) &
            ",sym_birim_pntr = " & sym_birim_pntr &
            ",sym_barkod = '" & Replace(Trim(sym_barkod), "'", " ") & "'" &
            ",sym_renkno = " & sym_renkno &
            ",sym_bedenno = " & sym_bedenno &
            ",sym_parti_kodu = '" & Replace(Trim(sym_parti_kodu), "'", " ") & "'" &
            ",sym_lot_no = " & sym_lot_no &
            ",sym_serino = '" & Replace(Trim(sym_serino), "'", " ") & "' " &
            ",bTransfer = " & bTransfer &
            " WHERE sym_RECno = " & sym_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row with the current sym_RECno. The object's fields are kept, so a
    ''' following Insert_Local with that nonzero number would recreate the row under the same
    ''' sym_RECno.
    ''' </summary>
    Sub Delete_Local()
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "DELETE FROM SAYIM_SONUCLARI WHERE sym_RECno = " & sym_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row matching sym_RECno into the fields and returns True. It returns False
    ''' with the fields unchanged when no row matches, or when dbConnCE is not open: Exit Function
    ''' leaves the result at its default False.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim dtrLocal As SqlCeDataReader
        Dim bFlag As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmdLocal
            .Connection = dbConnCE
            ' If several local rows share the number, only the first one the reader returns is
            ' loaded.
            .CommandText = "SELECT * FROM SAYIM_SONUCLARI WHERE sym_RECno = " & sym_RECno
            dtrLocal = .ExecuteReader
            If dtrLocal.Read Then
                sym_RECno = IfDBNull(dtrLocal("sym_RECno"), 0)
                sym_RECid_DBCno = IfDBNull(dtrLocal("sym_RECid_DBCno"), 0)
                sym_RECid_RECno = IfDBNull(dtrLocal("sym_RECid_RECno"), 0)
                sym_SpecRECno = IfDBNull(dtrLocal("sym_SpecRECno"), 0)
                sym_iptal = IfDBNull(dtrLocal("sym_iptal"), 0)
                sym_fileid = IfDBNull(dtrLocal("sym_fileid"), 0)
                sym_hidden = IfDBNull(dtrLocal("sym_hidden"), 0)
                sym_kilitli = IfDBNull(dtrLocal("sym_kilitli"), 0)
                sym_degisti = IfDBNull(dtrLocal("sym_degisti"), 0)
                sym_checksum = IfDBNull(dtrLocal("sym_checksum"), 0)
                sym_create_user = IfDBNull(dtrLocal("sym_create_user"), 0)
                sym_create_date = IfDBNull(dtrLocal("sym_create_date"), DateSerial(1900, 1, 1))
                sym_lastup_user = IfDBNull(dtrLocal("sym_lastup_user"), 0)
                sym_lastup_date = IfDBNull(dtrLocal("sym_lastup_date"), DateSerial(1900, 1, 1))
                sym_special1 = IfDBNull(dtrLocal("sym_special1"), "")
                sym_special2 = IfDBNull(dtrLocal("sym_special2"), "")
                sym_special3 = IfDBNull(dtrLocal("sym_special3"), "")
                sym_tarihi = IfDBNull(dtrLocal("sym_tarihi"), DateSerial(1900, 1, 1))
                sym_depono = IfDBNull(dtrLocal("sym_depono"), 0)
                sym_evrakno = IfDBNull(dtrLocal("sym_evrakno"), 0)
                sym_satirno = IfDBNull(dtrLocal("sym_satirno"), 0)
                sym_Stokkodu = IfDBNull(dtrLocal("sym_Stokkodu"), "")
                sym_reyonkodu = IfDBNull(dtrLocal("sym_reyonkodu"), "")
                sym_koridorkodu = IfDBNull(dtrLocal("sym_koridorkodu"), "")
                sym_rafkodu = IfDBNull(dtrLocal("sym_rafkodu"), "")
                sym_miktar1 = IfDBNull(dtrLocal("sym_miktar1"), 0)
                sym_miktar2 = IfDBNull(dtrLocal("sym_miktar2"), 0)
                sym_miktar3 = IfDBNull(dtrLocal("sym_miktar3"), 0)
                sym_miktar4 = IfDBNull(dtrLocal("sym_miktar4"), 0)
                sym_miktar5 = IfDBNull(dtrLocal("sym_miktar5"), 0)
                sym_birim_pntr = IfDBNull(dtrLocal("sym_birim_pntr"), 0)
                sym_barkod = IfDBNull(dtrLocal("sym_barkod"), "")
                sym_renkno = IfDBNull(dtrLocal("sym_renkno"), 0)
                sym_bedenno = IfDBNull(dtrLocal("sym_bedenno"), 0)
                sym_parti_kodu = IfDBNull(dtrLocal("sym_parti_kodu"), "")
                sym_lot_no = IfDBNull(dtrLocal("sym_lot_no"), 0)
                sym_serino = IfDBNull(dtrLocal("sym_serino"), "")
                ' bTransfer is taken straight from the reader, without the IfDBNull fallback used
                ' for the other columns.
                bTransfer = dtrLocal("bTransfer")
                bFlag = True
            End If
            dtrLocal.Close()
            dtrLocal.Dispose()
            .Dispose()
            Select_Local = bFlag
        End With
    End Function

    ''' <summary>
    ''' Performs the same load from the server table through dbConn, returning True when a row is
    ''' found. The column list omits bTransfer, so that field keeps its previous value. If
    ''' StartDBConn fails, a message is shown and False is returned.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim cmdOnline As New SqlClient.SqlCommand
        Dim dtrOnline As SqlClient.SqlDataReader
        Dim bFlag As Boolean = False
        ' Records whether dbConn was already open on entry, so only a connection this method
        ' opened is closed with StopDBConn at the end.
        Dim bConnFlag As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bConnFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnFlag = True
        End If

        With cmdOnline
            .Connection = dbConn
            .CommandText = "SELECT sym_RECno, sym_RECid_DBCno,sym_RECid_RECno,sym_SpecRECno,sym_iptal,sym_fileid,sym_hidden,sym_kilitli, " &
            "sym_degisti,sym_checksum,sym_create_user,sym_create_date,sym_lastup_user,sym_lastup_date,sym_special1, " &
            "sym_special2,sym_special3,sym_tarihi,sym_depono,sym_evrakno,sym_satirno,sym_Stokkodu, " &
            "sym_reyonkodu,sym_koridorkodu,sym_rafkodu,sym_miktar1,sym_miktar2,sym_miktar3,sym_miktar4, " &
            "sym_miktar5,sym_birim_pntr,sym_barkod,sym_renkno,sym_bedenno,sym_parti_kodu,sym_lot_no, " &
            "sym_serino FROM SAYIM_SONUCLARI WHERE sym_RECno = " & sym_RECno
            dtrOnline = .ExecuteReader
            If dtrOnline.Read Then
                sym_RECno = IfDBNull(dtrOnline("sym_RECno"), 0)
                sym_RECid_DBCno = IfDBNull(dtrOnline("sym_RECid_DBCno"), 0)
                sym_RECid_RECno = IfDBNull(dtrOnline("sym_RECid_RECno"), 0)
                sym_SpecRECno = IfDBNull(dtrOnline("sym_SpecRECno"), 0)
                sym_iptal = IfDBNull(dtrOnline("sym_iptal"), 0)
                sym_fileid = IfDBNull(dtrOnline("sym_fileid"), 0)
                sym_hidden = IfDBNull(dtrOnline("sym_hidden"), 0)
                sym_kilitli = IfDBNull(dtrOnline("sym_kilitli"), 0)
                sym_degisti = IfDBNull(dtrOnline("sym_degisti"), 0)
                sym_checksum = IfDBNull(dtrOnline("sym_checksum"), 0)
                sym_create_user = IfDBNull(dtrOnline("sym_create_user"), 0)
                sym_create_date = IfDBNull(dtrOnline("sym_create_date"), DateSerial(1900, 1, 1))
                sym_lastup_user = IfDBNull(dtrOnline("sym_lastup_user"), 0)
                sym_lastup_date = IfDBNull(dtrOnline("sym_lastup_date"), DateSerial(1900, 1, 1))
                sym_special1 = IfDBNull(dtrOnline("sym_special1"), "")
                sym_special2 = IfDBNull(dtrOnline("sym_special2"), "")
                sym_special3 = IfDBNull(dtrOnline("sym_special3"), "")
                sym_tarihi = IfDBNull(dtrOnline("sym_tarihi"), DateSerial(1900, 1, 1))
                sym_depono = IfDBNull(dtrOnline("sym_depono"), 0)
                sym_evrakno = IfDBNull(dtrOnline("sym_evrakno"), 0)
                sym_satirno = IfDBNull(dtrOnline("sym_satirno"), 0)
                sym_Stokkodu = IfDBNull(dtrOnline("sym_Stokkodu"), "")
                sym_reyonkodu = IfDBNull(dtrOnline("sym_reyonkodu"), "")
                sym_koridorkodu = IfDBNull(dtrOnline("sym_koridorkodu"), "")
                sym_rafkodu = IfDBNull(dtrOnline("sym_rafkodu"), "")
                sym_miktar1 = IfDBNull(dtrOnline("sym_miktar1"), 0)
                sym_miktar2 = IfDBNull(dtrOnline("sym_miktar2"), 0)
                sym_miktar3 = IfDBNull(dtrOnline("sym_miktar3"), 0)
                sym_miktar4 = IfDBNull(dtrOnline("sym_miktar4"), 0)
                sym_miktar5 = IfDBNull(dtrOnline("sym_miktar5"), 0)
                sym_birim_pntr = IfDBNull(dtrOnline("sym_birim_pntr"), 0)
                sym_barkod = IfDBNull(dtrOnline("sym_barkod"), "")
                sym_renkno = IfDBNull(dtrOnline("sym_renkno"), 0)
                sym_bedenno = IfDBNull(dtrOnline("sym_bedenno"), 0)
                sym_parti_kodu = IfDBNull(dtrOnline("sym_parti_kodu"), "")
                sym_lot_no = IfDBNull(dtrOnline("sym_lot_no"), 0)
                sym_serino = IfDBNull(dtrOnline("sym_serino"), "")
                bFlag = True
            End If
            dtrOnline.Close()
            If bConnFlag = False Then
                StopDBConn()
            End If
            Select_Online = bFlag
        End With
    End Function

    ''' <summary>
    ''' Sends the object to the server inside the caller's transaction; committing or rolling back
    ''' is left to the caller. A sym_RECno of 0 means insert; anything else updates the server row
    ''' with that number. Returns True on success. Any runtime error jumps to HataVar, which returns
    ''' False and shows Err.Number and Err.Description.
    ''' </summary>
    Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo HataVar

        Dim cmdOnline As New SqlClient.SqlCommand
        Dim dtrOnline As SqlClient.SqlDataReader
        Dim bFlag As Boolean = False
        Dim bConnFlag As Boolean
        Dim bNewRecord As Boolean

        ' The local connection has to be open even though no local command runs here. Otherwise a
        ' message is shown and the result stays False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnFlag = True
        End If

        cmdOnline.Connection = dbConn
        cmdOnline.Transaction = trans

        ' bNewRecord ends up True exactly when sym_RECno is 0.
        bNewRecord = True
        If sym_RECno = 0 Then
            bNewRecord = True
        Else
            bNewRecord = False
        End If

        If bNewRecord Then
            With cmdOnline
                ' sym_RECno is left out of the column list, so the server supplies it. The user
                ' columns get glb_User_no and both date columns get GETDATE(), ignoring the
                ' object's values for those four fields.
                .CommandText = "INSERT INTO SAYIM_SONUCLARI " &
                "(sym_RECid_DBCno,sym_RECid_RECno,sym_SpecRECno,sym_iptal,sym_fileid,sym_hidden,sym_kilitli, " &
                "sym_degisti,sym_checksum,sym_create_user,sym_create_date,sym_lastup_user,sym_lastup_date,sym_special1, " &
                "sym_special2,sym_special3,sym_tarihi,sym_depono,sym_evrakno,sym_satirno,sym_Stokkodu, " &
                "sym_reyonkodu,sym_koridorkodu,sym_rafkodu,sym_miktar1,sym_miktar2,sym_miktar3,sym_miktar4, " &
                "sym_miktar5,sym_birim_pntr,sym_barkod,sym_renkno,sym_bedenno,sym_parti_kodu,sym_lot_no, " &
                "sym_serino) VALUES (" &
                " " & sym_RECid_DBCno & "," & sym_RECid_RECno & "," & sym_SpecRECno & "," & sym_iptal & "," & sym_fileid & "," & sym_hidden & "," & sym_kilitli & "," &
                " " & sym_degisti & "," & sym_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(sym_special1), "'", " ") & "'," &
                " '" & Replace(Trim(sym_special2), "'", " ") & "','" & Replace(Trim(sym_special3), "'", " ") & "'," & SQLDateTime(sym_tarihi) & "," & sym_depono & "," & sym_evrakno & "," & sym_satirno & ", '" & Replace(Trim(sym_Stokkodu), "'", " ") & "'," &
                " '" & Replace(Trim(sym_reyonkodu), "'", " ") & "','" & Replace(Trim(sym_koridorkodu), "'", " ") & "','" & Replace(Trim(sym_rafkodu), "'", " ") & "'," & CommaToPoint(sym_miktar1) & "," & CommaToPoint(sym_miktar2) & "," & CommaToPoint(sym_miktar3) & "," & CommaToPoint(sym_miktar4) & "," &
                " " & CommaToPoint(sym_miktar5) & "," & sym_birim_pntr & ", '" & Replace(Trim(sym_barkod), "'", " ") & "'," & sym_renkno & "," & sym_bedenno & ",'" & Replace(Trim(sym_parti_kodu), "'", " ") & "'," & sym_lot_no & ",'" & Replace(Trim(sym_serino), "'", " ") & "' )"
                .ExecuteNonQuery()
            End With
            With cmdOnline
                ' This runs between the INSERT and the read-back of @@IDENTITY, and inserts
                ' nothing itself. It finds the new row by its identity value and copies sym_RECno
                ' into sym_RECid_RECno. Example: if the INSERT produced 1500, that row gets
                ' sym_RECid_RECno 1500.
                .CommandText = "UPDATE SAYIM_SONUCLARI SET sym_RECid_RECno=sym_RECno WHERE sym_RECno=@@IDENTITY"
                .ExecuteNonQuery()
            End With
            With cmdOnline
                .CommandText = "select @@IDENTITY as RECid"
                dtrOnline = .ExecuteReader
                If dtrOnline.Read Then
                    ' From here on the object holds the server number, so a second call on the
                    ' same object takes the update path instead of inserting again.
                    sym_RECno = dtrOnline.Item("RECid")
                End If
                dtrOnline.Close()
            End With

        Else
            With cmdOnline
                ' The update path leaves sym_create_date untouched, stamps sym_lastup_date with
                ' GETDATE(), and writes sym_create_user and sym_lastup_user from the object rather
                ' than from glb_User_no.
                .CommandText = "UPDATE SAYIM_SONUCLARI SET sym_RECid_DBCno = " & sym_RECid_DBCno &
       ",sym_RECid_RECno = " & sym_RECid_RECno &
       ",sym_SpecRECno = " & sym_SpecRECno &
       ",sym_iptal = " & sym_iptal &
       ",sym_fileid = " & sym_fileid &
       ",sym_hidden = " & sym_hidden &
       ",sym_kilitli = " & sym_kilitli &
       ",sym_degisti = " & sym_degisti &
       ",sym_checksum = " & sym_checksum &
       ",sym_create_user = " & sym_create_user &
       ",sym_lastup_user = " & sym_lastup_user &
       ",sym_lastup_date = GETDATE()" &
       ",sym_special1 = '" & Replace(Trim(sym_special1), "'", " ") & "'" &
       ",sym_special2 = '" & Replace(Trim(sym_special2), "'", " ") & "'" &
       ",sym_special3 = '" & Replace(Trim(sym_special3), "'", " ") & "'" &
       ",sym_tarihi = " & SQLDateTime(sym_tarihi) &
       ",sym_depono = " & sym_depono &
       ",sym_evrakno = " & sym_evrakno &
       ",sym_satirno = " & sym_satirno &
       ",sym_Stokkodu = '" & Replace(Trim(sym_Stokkodu), "'", " ") & "'" &
       ",sym_reyonkodu = '" & Replace(Trim(sym_reyonkodu), "'", " ") & "'" &
       ",sym_koridorkodu = '" & Replace(Trim(sym_koridorkodu), "'", " ") & "'" &
       ",sym_rafkodu = '" & Replace(Trim(sym_rafkodu), "'", " ") & "'" &
       ",sym_miktar1 = " & CommaToPoint(sym_miktar1) &
       ",sym_miktar2 = " & CommaToPoint(sym_miktar2) &
       ",sym_miktar3 = " & CommaToPoint(sym_miktar3) &
       ",sym_miktar4 = " & CommaToPoint(sym_miktar4) &
       ",sym_miktar5 = " & CommaToPoint(sym_miktar5) &
       ",sym_birim_pntr = " & sym_birim_pntr &
       ",sym_barkod = '" & Replace(Trim(sym_barkod), "'", " ") & "'" &
       ",sym_renkno = " & sym_renkno &
       ",sym_bedenno = " & sym_bedenno &
       ",sym_parti_kodu = '" & Replace(Trim(sym_parti_kodu), "'", " ") & "'" &
       ",sym_lot_no = " & sym_lot_no &
       ",sym_serino = '" & Replace(Trim(sym_serino), "'", " ") & "'" &
       " WHERE sym_RECno = " & sym_RECno
                .ExecuteNonQuery()
            End With
        End If

        ' Only a connection opened by this call is closed; one that was already open stays open
        ' for the caller's transaction.
        If bConnFlag = False Then
            StopDBConn()
        End If
        UploadToServer = True
        Exit Function
HataVar:
        UploadToServer = False
        ' The reader is only assigned on the insert path, so it is checked for Nothing and for
        ' being open before it is closed.
        If Not dtrOnline Is Nothing AndAlso Not dtrOnline.IsClosed Then dtrOnline.Close()
        If bConnFlag = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table and returns True once the loop ends, including after
    ''' a cancel. With bOnlyModified False, every local row is deleted first and all server rows
    ''' matching sFilter are fetched. With True, only server rows changed at or after the newest
    ''' local sym_lastup_date under sFilter are fetched. Each row is loaded into this object's
    ''' fields, which are left holding the last row, then written with Insert_Local or Update_Local.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim cmdOnline As New SqlClient.SqlCommand
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim cmdLocal2 As New SqlServerCe.SqlCeCommand
        Dim dtrOnline As SqlClient.SqlDataReader
        Dim dtrLocal As SqlServerCe.SqlCeDataReader
        Dim dtrLocalFound As SqlServerCe.SqlCeDataReader
        ' sQueryFilter starts as sFilter and may gain the date condition. Being empty or not is
        ' also what chooses between plain inserts and check-then-write in the loop.
        Dim sQueryFilter As String = sFilter
        Dim bFlag As Boolean = False
        Dim bConnFlag As Boolean
        Dim bNewRecord As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bConnFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnFlag = True
        End If

        If bOnlyModified = False Then
            With cmdLocal
                .Connection = dbConnCE
                ' The full refresh deletes all local rows regardless of sFilter, even though only
                ' filtered server rows are brought back.
                .CommandText = "DELETE FROM SAYIM_SONUCLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With cmdLocal
                .Connection = dbConnCE
                ' Example: if the newest local row has sym_lastup_date 10:15, the server is asked
                ' for rows with sym_lastup_date >= 10:15. The comparison is inclusive, so rows
                ' stamped exactly 10:15 come back and take the update branch. A null MAX adds no
                ' date condition, so the whole filtered set is fetched.
                .CommandText = "SELECT MAX(sym_lastup_date) as MAX_EditDate FROM SAYIM_SONUCLARI WHERE 1=1 " & sFilter
                dtrLocal = .ExecuteReader
                If dtrLocal.Read Then
                    If Not IsDBNull(dtrLocal("MAX_EditDate")) Then
                        sQueryFilter = sQueryFilter & " AND sym_lastup_date>=" & SQLDateTime(dtrLocal("MAX_EditDate")) & " "
                    End If
                End If
                dtrLocal.Close()
                dtrLocal.Dispose()
                .Dispose()
            End With
        End If
        With cmdOnline
            .Connection = dbConn
            ' The count is stored in glb_ProsesMaxRecord as the progress total.
            ' glb_ProsesActiveRecord is reset here and raised by one per row in the loop.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM SAYIM_SONUCLARI WHERE 1=1 " & sQueryFilter
            dtrOnline = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dtrOnline.Read Then
                glb_ProsesMaxRecord = IfDBNull(dtrOnline.Item("ToplamKayit"), 0)
            End If
            dtrOnline.Close()
            .CommandText = "SELECT sym_RECno, sym_RECid_DBCno,sym_RECid_RECno,sym_SpecRECno,sym_iptal,sym_fileid,sym_hidden,sym_kilitli, " &
            "sym_degisti,sym_checksum,sym_create_user,sym_create_date,sym_lastup_user,sym_lastup_date,sym_special1, " &
            "sym_special2,sym_special3,sym_tarihi,sym_depono,sym_evrakno,sym_satirno,sym_Stokkodu, " &
            "sym_reyonkodu,sym_koridorkodu,sym_rafkodu,sym_miktar1,sym_miktar2,sym_miktar3,sym_miktar4, " &
            "sym_miktar5,sym_birim_pntr,sym_barkod,sym_renkno,sym_bedenno,sym_parti_kodu,sym_lot_no, " &
            "sym_serino FROM SAYIM_SONUCLARI  WHERE 1=1 " & sQueryFilter
            ' Ordering by sym_lastup_date, then sym_RECno, writes older changes first.
            .CommandText = .CommandText & "  ORDER BY sym_lastup_date,sym_RECno "
            dtrOnline = .ExecuteReader

            Do While dtrOnline.Read
                glb_ProsesActiveRecord += 1
                sym_RECno = IfDBNull(dtrOnline("sym_RECno"), 0)
                sym_RECid_DBCno = IfDBNull(dtrOnline("sym_RECid_DBCno"), 0)
                sym_RECid_RECno = IfDBNull(dtrOnline("sym_RECid_RECno"), 0)
                sym_SpecRECno = IfDBNull(dtrOnline("sym_SpecRECno"), 0)
                sym_iptal = IfDBNull(dtrOnline("sym_iptal"), 0)
                sym_fileid = IfDBNull(dtrOnline("sym_fileid"), 0)
                sym_hidden = IfDBNull(dtrOnline("sym_hidden"), 0)
                sym_kilitli = IfDBNull(dtrOnline("sym_kilitli"), 0)
                sym_degisti = IfDBNull(dtrOnline("sym_degisti"), 0)
                sym_checksum = IfDBNull(dtrOnline("sym_checksum"), 0)
                sym_create_user = IfDBNull(dtrOnline("sym_create_user"), 0)
                sym_create_date = IfDBNull(dtrOnline("sym_create_date"), DateSerial(1900, 1, 1))
                sym_lastup_user = IfDBNull(dtrOnline("sym_lastup_user"), 0)
                sym_lastup_date = IfDBNull(dtrOnline("sym_lastup_date"), DateSerial(1900, 1, 1))
                ' Quotes in string columns become spaces already here; Insert_Local and
                ' Update_Local apply the same replacement again when building their SQL.
                sym_special1 = Replace(IfDBNull(dtrOnline("sym_special1"), ""), "'", " ")
                sym_special2 = Replace(IfDBNull(dtrOnline("sym_special2"), ""), "'", " ")
                sym_special3 = Replace(IfDBNull(dtrOnline("sym_special3"), ""), "'", " ")
                sym_tarihi = IfDBNull(dtrOnline("sym_tarihi"), DateSerial(1900, 1, 1))
                sym_depono = IfDBNull(dtrOnline("sym_depono"), 0)
                sym_evrakno = IfDBNull(dtrOnline("sym_evrakno"), 0)
                sym_satirno = IfDBNull(dtrOnline("sym_satirno"), 0)
                sym_Stokkodu = Replace(IfDBNull(dtrOnline("sym_Stokkodu"), ""), "'", " ")
                sym_reyonkodu = Replace(IfDBNull(dtrOnline("sym_reyonkodu"), ""), "'", " ")
                sym_koridorkodu = Replace(IfDBNull(dtrOnline("sym_koridorkodu"), ""), "'", " ")
                sym_rafkodu = Replace(IfDBNull(dtrOnline("sym_rafkodu"), ""), "'", " ")
                sym_miktar1 = IfDBNull(dtrOnline("sym_miktar1"), 0)
                sym_miktar2 = IfDBNull(dtrOnline("sym_miktar2"), 0)
                sym_miktar3 = IfDBNull(dtrOnline("sym_miktar3"), 0)
                sym_miktar4 = IfDBNull(dtrOnline("sym_miktar4"), 0)
                sym_miktar5 = IfDBNull(dtrOnline("sym_miktar5"), 0)
                sym_birim_pntr = IfDBNull(dtrOnline("sym_birim_pntr"), 0)
                sym_barkod = Replace(IfDBNull(dtrOnline("sym_barkod"), ""), "'", " ")
                sym_renkno = IfDBNull(dtrOnline("sym_renkno"), 0)
                sym_bedenno = IfDBNull(dtrOnline("sym_bedenno"), 0)
                sym_parti_kodu = Replace(IfDBNull(dtrOnline("sym_parti_kodu"), ""), "'", " ")
                sym_lot_no = IfDBNull(dtrOnline("sym_lot_no"), 0)
                sym_serino = Replace(IfDBNull(dtrOnline("sym_serino"), ""), "'", " ")

                ' An empty filter only arises when the local table was just cleared, or when
                ' sFilter is empty and the local MAX(sym_lastup_date) came back null. In those
                ' cases rows are inserted without a lookup.
                If sQueryFilter = "" Then
                    'koşul yoksa sadece insert yapılır(ilk kurulum-dosya aktarma)
                    Call Insert_Local()
                Else 'koşul varsa  önce locali kontrol edilir---------------------
                    bNewRecord = True
                    cmdLocal2 = New SqlServerCe.SqlCeCommand
                    With cmdLocal2
                        .Connection = dbConnCE
                        ' The server's sym_RECno decides the branch. A matching local row is
                        ' updated; otherwise Insert_Local stores the row under that same nonzero
                        ' number, since it only allocates a number when sym_RECno is 0.
                        .CommandText = "SELECT sym_RECno FROM SAYIM_SONUCLARI WHERE sym_RECno=" & sym_RECno
                        dtrLocalFound = .ExecuteReader
                        If dtrLocalFound.Read Then
                            bNewRecord = False
                        End If
                        dtrLocalFound.Close()
                        dtrLocalFound.Dispose()
                        .Dispose()
                    End With
                    If bNewRecord Then
                        Call Insert_Local()
                    Else
                        Call Update_Local()
                    End If
                End If
                ' DoEvents lets the UI process events between rows, which is how
                ' glb_ProsesCanceled can change during the loop. Cancelling stops the loop but
                ' keeps the rows already written.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled = True Then Exit Do
            Loop
            dtrOnline.Close()

            bFlag = True
            If bConnFlag = False Then
                StopDBConn()
            End If
            Download_All_FromServer = bFlag
        End With
    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA.TABLES lists it. Does nothing when dbConnCE is
    ''' not open or the table is absent.
    ''' </summary>
    Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim dtrLocal As SqlCeDataReader
        Dim bFlag As Boolean
        bFlag = False
        'önce var mı kontrol ediliyor
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='SAYIM_SONUCLARI'"
            dtrLocal = .ExecuteReader
            If dtrLocal.Read Then
                bFlag = True
            End If
            dtrLocal.Close()
            dtrLocal.Dispose()
            .Dispose()
        End With
        If bFlag Then
            cmdLocal = New SqlServerCe.SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "DROP TABLE SAYIM_SONUCLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Whenever an instance is created while dbConnCE is open, makes sure the local table exists,
    ''' calling CreateTable_Local if it is missing. Passing bNoControl True skips the check and
    ''' touches no connection.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim dtrLocal As SqlCeDataReader
        Dim bFlag As Boolean
        bFlag = False
        'önce var mı kontrol ediliyor
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='SAYIM_SONUCLARI'"
            dtrLocal = .ExecuteReader
            If dtrLocal.Read Then
                bFlag = True
            End If
            dtrLocal.Close()
            dtrLocal.Dispose()
            .Dispose()
        End With
        If bFlag = False Then
            Call CreateTable_Local()
        End If
    End Sub

    ''' <summary>
    ''' Builds, without running it, the server SQL that matches UploadToServer's logic, as text for
    ''' a larger batch. No field of the object, sym_RECno included, is changed. On error it shows
    ''' the message and returns an empty string.
    ''' </summary>
    Function UploadToServerQuery() As String
        On Error GoTo HataVar
        Dim sEmpty As String = ""

        If sym_RECno = 0 Then
            ' The function's own value starts as Nothing, which string concatenation treats as
            ' empty, so the result begins with the INSERT.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO SAYIM_SONUCLARI " &
            "(sym_RECid_DBCno,sym_RECid_RECno,sym_SpecRECno,sym_iptal,sym_fileid,sym_hidden,sym_kilitli, " &
            "sym_degisti,sym_checksum,sym_create_user,sym_create_date,sym_lastup_user,sym_lastup_date,sym_special1, " &
            "sym_special2,sym_special3,sym_tarihi,sym_depono,sym_evrakno,sym_satirno,sym_Stokkodu, " &
            "sym_reyonkodu,sym_koridorkodu,sym_rafkodu,sym_miktar1,sym_miktar2,sym_miktar3,sym_miktar4, " &
            "sym_miktar5,sym_birim_pntr,sym_barkod,sym_renkno,sym_bedenno,sym_parti_kodu,sym_lot_no, " &
            "sym_serino) VALUES (" &
            sym_RECid_DBCno & "," & sym_RECid_RECno & "," & sym_SpecRECno & "," & sym_iptal & "," & sym_fileid & "," & sym_hidden & "," & sym_kilitli & "," &
            sym_degisti & "," & sym_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(sym_special1), "'", " ") & "'," &
            "'" & Replace(Trim(sym_special2), "'", " ") & "','" & Replace(Trim(sym_special3), "'", " ") & "'," & SQLDateTime(sym_tarihi) & "," & sym_depono & "," & sym_evrakno & "," & sym_satirno & ", '" & Replace(Trim(sym_Stokkodu), "'", " ") & "'," &
            "'" & Replace(Trim(sym_reyonkodu), "'", " ") & "','" & Replace(Trim(sym_koridorkodu), "'", " ") & "','" & Replace(Trim(sym_rafkodu), "'", " ") & "'," & CommaToPoint(sym_miktar1) & "," & CommaToPoint(sym_miktar2) & "," & CommaToPoint(sym_miktar3) & "," & CommaToPoint(sym_miktar4) & "," &
            CommaToPoint(sym_miktar5) & "," & sym_birim_pntr & ", '" & Replace(Trim(sym_barkod), "'", " ") & "'," & sym_renkno & "," & sym_bedenno & ",'" & Replace(Trim(sym_parti_kodu), "'", " ") & "'," & sym_lot_no & ",'" & Replace(Trim(sym_serino), "'", " ") & "' )" & vbCrLf
            ' The statements are separated by vbCrLf. The final SELECT assigns the new identity to
            ' @sym_RECno, a variable the surrounding batch has to declare for the script to run.
            UploadToServerQuery = UploadToServerQuery & "UPDATE SAYIM_SONUCLARI SET sym_RECid_RECno=sym_RECno WHERE sym_RECno=@@IDENTITY" & vbCrLf
            UploadToServerQuery = UploadToServerQuery & "SELECT @sym_RECno=@@IDENTITY" & vbCrLf
        Else
            UploadToServerQuery = "UPDATE SAYIM_SONUCLARI SET sym_RECid_DBCno = " & sym_RECid_DBCno &
            ",sym_RECid_RECno = " & sym_RECid_RECno &
            ",sym_SpecRECno = " & sym_SpecRECno &
            ",sym_iptal = " & sym_iptal &
            ",sym_fileid = " & sym_fileid &
            ",sym_hidden = " & sym_hidden &
            ",sym_kilitli = " & sym_kilitli &
            ",sym_degisti = " & sym_degisti &
            ",sym_checksum = " & sym_checksum &
            ",sym_create_user = " & sym_create_user &
            ",sym_lastup_user = " & sym_lastup_user &
            ",sym_lastup_date = GETDATE()" &
            ",sym_special1 = '" & Replace(Trim(sym_special1), "'", " ") & "'" &
            ",sym_special2 = '" & Replace(Trim(sym_special2), "'", " ") & "'" &
            ",sym_special3 = '" & Replace(Trim(sym_special3), "'", " ") & "'" &
            ",sym_tarihi = " & SQLDateTime(sym_tarihi) &
            ",sym_depono = " & sym_depono &
            ",sym_evrakno = " & sym_evrakno &
            ",sym_satirno = " & sym_satirno &
            ",sym_Stokkodu = '" & Replace(Trim(sym_Stokkodu), "'", " ") & "'" &
            ",sym_reyonkodu = '" & Replace(Trim(sym_reyonkodu), "'", " ") & "'" &
            ",sym_koridorkodu = '" & Replace(Trim(sym_koridorkodu), "'", " ") & "'" &
            ",sym_rafkodu = '" & Replace(Trim(sym_rafkodu), "'", " ") & "'" &
            ",sym_miktar1 = " & CommaToPoint(sym_miktar1) &
            ",sym_miktar2 = " & CommaToPoint(sym_miktar2) &
            ",sym_miktar3 = " & CommaToPoint(sym_miktar3) &
            ",sym_miktar4 = " & CommaToPoint(sym_miktar4) &
            ",sym_miktar5 = " & CommaToPoint(sym_miktar5) &
            ",sym_birim_pntr = " & sym_birim_pntr &
            ",sym_barkod = '" & Replace(Trim(sym_barkod), "'", " ") & "'" &
            ",sym_renkno = " & sym_renkno &
            ",sym_bedenno = " & sym_bedenno &
            ",sym_parti_kodu = '" & Replace(Trim(sym_parti_kodu), "'", " ") & "'" &
            ",sym_lot_no = " & sym_lot_no &
            ",sym_serino = '" & Replace(Trim(sym_serino), "'", " ") & "'" &
            " WHERE sym_RECno = " & sym_RECno
            ' The update script also ends by assigning the current sym_RECno to @sym_RECno, so
            ' both paths leave that variable holding the row's number.
            UploadToServerQuery = UploadToServerQuery & vbCrLf & "SELECT @sym_RECno=" & sym_RECno
        End If
        Exit Function
HataVar:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return sEmpty
    End Function


End Class
