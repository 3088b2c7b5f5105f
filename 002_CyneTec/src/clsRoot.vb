Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsRoot

    'Sunucu ve Cihaz da ortak alanlar...
    Public nRootID As Long = 0
    ''' <summary>
    ''' Flag kept as a Long rather than a Boolean. UploadToServer treats the value 1 as a deleted
    ''' record and does not send it to the server.
    ''' </summary>
    Public bDeleted As Long = 0
    ''' <summary>
    ''' Date fields start at 1 January 1900, and the Select methods pass the same date to IfDBNull.
    ''' A record that was never given a date therefore reads back with the same value it was written
    ''' with.
    ''' </summary>
    Public dteCreateDate As Date = DateSerial(1900, 1, 1)
    Public nCreateUser As Long = 0
    Public dteEditDate As Date = DateSerial(1900, 1, 1)
    Public nEditUser As Long = 0
    'İşlemsel alanlar
    Public nPersonelID As Long = 0
    ''' <summary>
    ''' Every string field is trimmed, and its single quotes are turned into spaces, before it is
    ''' joined into SQL text. The local table holds at most 10 characters for sPersonelKod and 20
    ''' for sCariKod, sNorth and sEast.
    ''' </summary>
    Public sPersonelKod As String = ""
    Public nCariKartID As Long = 0
    Public sCariKod As String = ""
    Public bGorevTamam As Long = 0
    Public nSiraNo As Long = 0
    Public dtTarih As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' sNorth and sEast are stored as text (nVARCHAR(20)), not as numbers, in both the local INSERT
    ''' and the local UPDATE.
    ''' </summary>
    Public sNorth As String = ""
    Public sEast As String = ""
    Public bSiraliZiyaret As Long = 0
    Public dtIslemZamani As Date = DateSerial(1900, 1, 1)

    ''' <summary>
    ''' bTransfer exists only in the local table. Select_Online, UploadToServer and
    ''' Download_All_FromServer never read or write it, so a downloaded row is inserted locally with
    ''' whatever bTransfer value this instance already holds.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Appended as-is after "WHERE 1=1", so it must be empty or start with " AND ...". The same
    ''' text runs against the local and the server tbRoot in Download_All_FromServer, so it may only
    ''' use columns found in both tables.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Builds the local tbRoot, where MID is the identity primary key and nRootID is a plain INT
    ''' with no unique constraint. The constructor calls it only after INFORMATION_SCHEMA shows the
    ''' table is missing, so the CREATE never meets an existing table from that path.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbRoot(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                            " ,nRootID INT DEFAULT 0 " & _
                            " ,bDeleted INT DEFAULT 0" & _
                            " ,dteCreateDate DATETIME DEFAULT 0" & _
                            " ,nCreateUser INT DEFAULT 0" & _
                            " ,dteEditDate DATETIME DEFAULT 0" & _
                            " ,nEditUser INT DEFAULT 0" & _
                            " ,nPersonelID INT DEFAULT 0" & _
                            " ,sPersonelKod nVARCHAR(10) " & _
                            " DEFAULT '' " & _
                            " ,nCariKartID INT DEFAULT 0" & _
                            " ,sCariKod nVARCHAR(20) " & _
                            " DEFAULT ''" & _
                            ",bGorevTamam INT DEFAULT 0" & _
                            " ,nSiraNo INT DEFAULT 0" & _
                            " ,dtTarih DATETIME DEFAULT 0" & _
                            " ,sNorth nVARCHAR(20) " & _
                            " DEFAULT ''" & _
                            ",sEast nVARCHAR(20) " & _
                            " DEFAULT ''" & _
                            " ,bSiraliZiyaret INT DEFAULT 0" & _
                            " ,dtIslemZamani DATETIME DEFAULT 0" & _
                            " ,bTransfer INT DEFAULT 0" & _
                            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. When nRootID is 0 it first picks the
    ''' next number as MAX(nRootID)+1. For example, a highest local nRootID of 41 gives 42, and an
    ''' empty table (MAX is DBNull, so nRootID stays 0) gives 1. A nonzero nRootID, such as a server
    ''' ID during download, is inserted unchanged.
    ''' </summary>
    Public Function Insert_Local()

        Dim dbCmd As New SqlCeCommand
        Dim dbCmdU As New SqlCeCommand
        If nRootID = 0 Then
            With dbCmdU
                .Connection = dbConnCE
                ' Reads the largest nRootID already stored locally so the increment below can
                ' continue the sequence.
                .CommandText = "SELECT MAX(nRootID) as MAXID FROM tbRoot WHERE 1=1 "
                Dim dbRdr As SqlCeDataReader = .ExecuteReader
                If dbRdr.Read Then
                    If Not IsDBNull(dbRdr("MAXID")) Then
                        nRootID = dbRdr("MAXID")
                    End If
                End If
                dbRdr.Close()
                dbRdr.Dispose()
                dbCmdU.Dispose()
            End With
            ' Runs only inside the nRootID = 0 branch, after the reader is closed, so a
            ' caller-supplied ID is never shifted.
            nRootID += 1
        End If

        With dbCmd
            .Connection = dbConnCE
            ' The column list and the VALUES list follow the same order, with bTransfer last.
            ' Dates go through SQLDateTime, and the four strings are quoted after trimming and
            ' quote replacement.
            .CommandText = "INSERT INTO tbRoot (nRootID," & _
                                                " bDeleted," & _
                                                "dteCreateDate," & _
                                                "nCreateUser," & _
                                                "dteEditDate," & _
                                                "nEditUser," & _
                                                "nPersonelID," & _
                                                "sPersonelKod," & _
                                                " nCariKartID," & _
                                                "sCariKod," & _
                                                "bGorevTamam," & _
                                                "nSiraNo," & _
                                                "dtTarih," & _
                                                "sNorth," & _
                                                "sEast," & _
                                                " bSiraliZiyaret," & _
                                                "dtIslemZamani," & _
                                                "bTransfer" & _
                            ") VALUES (" & _
                                        nRootID & _
                                        ", " & bDeleted & _
                                        "," & SQLDateTime(dteCreateDate) & _
                                        "," & nCreateUser & _
                                        "," & SQLDateTime(dteEditDate) & _
                                        "," & nEditUser & _
                                        "," & nPersonelID & _
                                        ",'" & Replace(Trim(sPersonelKod), "'", " ") & "', " & _
                                        nCariKartID & _
                                        ",'" & Replace(Trim(sCariKod), "'", " ") & "'," & _
                                        bGorevTamam & _
                                        "," & nSiraNo & _
                                        "," & SQLDateTime(dtTarih) & _
                                        ",'" & Replace(Trim(sNorth), "'", " ") & "','" & Replace(Trim(sEast), "'", " ") & "', " & _
                                        bSiraliZiyaret & _
                                        "," & SQLDateTime(dtIslemZamani) & _
                                        "," & bTransfer & _
                                        ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of each local row whose nRootID matches the field. nRootID is set to
    ''' its own value, so the key never changes. If no row matches, the statement affects nothing
    ''' and no row is added.
    ''' </summary>
    Public Function Update_Local()
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbRoot SET " & _
                                      "nRootID = " & nRootID & _
                                      ",bDeleted = " & bDeleted & _
                                    ",dteCreateDate = " & SQLDateTime(dteCreateDate) & _
                                    ",nCreateUser = " & nCreateUser & _
                                    ",dteEditDate = " & SQLDateTime(dteEditDate) & _
                                    ",nEditUser = " & nEditUser & _
                                    ",nPersonelID = " & nPersonelID & _
                                    ",sPersonelKod = '" & Replace(Trim(sPersonelKod), "'", " ") & "'" & _
                                    ",nCariKartID = " & nCariKartID & _
            ",sCariKod = '" & Replace(Trim(sCariKod), "'", " ") & "'" & _
            ",bGorevTamam = " & bGorevTamam & _
            ",nSiraNo = " & nSiraNo & _
            ",dtTarih = " & SQLDateTime(dtTarih) & _
            ",sNorth = '" & Replace(Trim(sNorth), "'", " ") & "'" & _
            ",sEast = '" & Replace(Trim(sEast), "'", " ") & "'" & _
            ",bSiraliZiyaret = " & bSiraliZiyaret & _
            ",dtIslemZamani = " & SQLDateTime(dtIslemZamani) & _
            " ,bTransfer = " & bTransfer & _
            " WHERE nRootID = " & nRootID

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes each local row with the current nRootID. Because nRootID is not unique locally,
    ''' duplicates are removed together.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbRoot WHERE nRootID = " & nRootID
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row for the current nRootID into the fields. The result is False only when
    ''' the local connection is not open. It is True even when no row matches, and then every field
    ''' keeps its previous value.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbCmd As New SqlCeCommand
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With dbCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbRoot WHERE nRootID = " & nRootID
            Dim dbRdr As SqlCeDataReader = .ExecuteReader
            If dbRdr.Read Then

                ' Each column goes through IfDBNull with a default of the field's type: 0 for
                ' numbers, an empty string for text, 1 January 1900 for dates.
                nRootID = IfDBNull(dbRdr("nRootID"), 0)
                bDeleted = IfDBNull(dbRdr("bDeleted"), 0)
                dteCreateDate = IfDBNull(dbRdr("dteCreateDate"), DateSerial(1900, 1, 1))
                nCreateUser = IfDBNull(dbRdr("nCreateUser"), 0)
                dteEditDate = IfDBNull(dbRdr("dteEditDate"), DateSerial(1900, 1, 1))
                nEditUser = IfDBNull(dbRdr("nEditUser"), 0)
                nPersonelID = IfDBNull(dbRdr("nPersonelID"), 0)
                sPersonelKod = IfDBNull(dbRdr("sPersonelKod"), "")
                nCariKartID = IfDBNull(dbRdr("nCariKartID"), 0)
                sCariKod = IfDBNull(dbRdr("sCariKod"), "")
                bGorevTamam = IfDBNull(dbRdr("bGorevTamam"), 0)
                nSiraNo = IfDBNull(dbRdr("nSiraNo"), 0)
                dtTarih = IfDBNull(dbRdr("dtTarih"), DateSerial(1900, 1, 1))
                sNorth = IfDBNull(dbRdr("sNorth"), "")
                sEast = IfDBNull(dbRdr("sEast"), "")
                bSiraliZiyaret = IfDBNull(dbRdr("bSiraliZiyaret"), 0)
                dtIslemZamani = IfDBNull(dbRdr("dtIslemZamani"), DateSerial(1900, 1, 1))

                ' bTransfer is assigned directly from the reader, without the IfDBNull wrapper
                ' used for the other columns.
                bTransfer = dbRdr("bTransfer")

            End If
            dbRdr.Close()
            dbRdr.Dispose()
            dbCmd.Dispose()
            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Loads the server row for the current nRootID, reading the same columns as the local table
    ''' except bTransfer. It opens the server connection only when it is closed and closes it again
    ''' at the end only in that case. As with Select_Local, True does not mean a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim dbCmd As New SqlCommand
        Dim dbRdr As SqlDataReader
        ' True means dbConn was already open before the call, so the method must leave it open for
        ' the caller; False means this method opened it and must close it.
        Dim SqlConnection = False

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            SqlConnection = False
            If Not StartDBConn() Then
                ' Connection failure shows a message box and leaves the function returning False.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            SqlConnection = True
        End If
        With dbCmd
            .Connection = dbConn
            .CommandText = "SELECT nRootID," & _
                                        " bDeleted," & _
                                        "dteCreateDate," & _
                                        "nCreateUser," & _
                                        "dteEditDate," & _
                                        "nEditUser," & _
                                        "nPersonelID," & _
                                        "sPersonelKod," & _
                                        " nCariKartID," & _
                                        "sCariKod," & _
                                        "bGorevTamam," & _
                                        "nSiraNo," & _
                                        "dtTarih," & _
                                        "sNorth," & _
                                        "sEast," & _
                                        " bSiraliZiyaret," & _
                                        "dtIslemZamani" & _
                            " FROM tbRoot WHERE nRootID = " & nRootID
            dbRdr = .ExecuteReader
            If dbRdr.Read Then

                nRootID = IfDBNull(dbRdr("nRootID"), 0)
                bDeleted = IfDBNull(dbRdr("bDeleted"), 0)
                dteCreateDate = IfDBNull(dbRdr("dteCreateDate"), DateSerial(1900, 1, 1))
                nCreateUser = IfDBNull(dbRdr("nCreateUser"), 0)
                dteEditDate = IfDBNull(dbRdr("dteEditDate"), DateSerial(1900, 1, 1))
                nEditUser = IfDBNull(dbRdr("nEditUser"), 0)
                nPersonelID = IfDBNull(dbRdr("nPersonelID"), 0)
                sPersonelKod = IfDBNull(dbRdr("sPersonelKod"), "")
                nCariKartID = IfDBNull(dbRdr("nCariKartID"), 0)
                sCariKod = IfDBNull(dbRdr("sCariKod"), "")
                bGorevTamam = IfDBNull(dbRdr("bGorevTamam"), 0)
                nSiraNo = IfDBNull(dbRdr("nSiraNo"), 0)
                dtTarih = IfDBNull(dbRdr("dtTarih"), DateSerial(1900, 1, 1))
                sNorth = IfDBNull(dbRdr("sNorth"), "")
                sEast = IfDBNull(dbRdr("sEast"), "")
                bSiraliZiyaret = IfDBNull(dbRdr("bSiraliZiyaret"), 0)
                dtIslemZamani = IfDBNull(dbRdr("dtIslemZamani"), DateSerial(1900, 1, 1))


            End If
            ' The reader is closed before StopDBConn, so the connection is not released with a
            ' reader still open on it.
            dbRdr.Close()
            Select_Online = True
            If Not SqlConnection Then
                StopDBConn()
            End If

        End With
    End Function

    ''' <summary>
    ''' Pushes this record to the server. It needs an open local connection and either an open or an
    ''' openable server connection. A record with nRootID 0 is inserted and takes the server's new
    ''' ID; any other nRootID updates the server row with that ID. It returns True only after one of
    ''' these statements succeeds.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error from here on jumps to HataVar, which cleans up and shows the error
        ' instead of throwing to the caller.
        On Error GoTo HataVar

        UploadToServer = False

        Dim dbCmd As New SqlCommand
        Dim dbRdr As SqlDataReader

        ' The local connection is only checked here; no local command runs in this method.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        Dim SqlConnection = False

        If dbConn.State <> ConnectionState.Open Then
            SqlConnection = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            SqlConnection = True
        End If

        ' Deleted records are not sent. The server connection is released if this call opened it,
        ' and the result stays False, the same as a failure from the caller's side.
        If bDeleted = 1 Then
            If Not SqlConnection Then
                StopDBConn()
            End If
            Exit Function
        End If

        dbCmd.Connection = dbConn

        Dim bInsert As Boolean = True


        ' The branch depends only on nRootID. A record downloaded from the server, or inserted
        ' locally with a generated ID, takes the UPDATE path.
        If nRootID = 0 Then
            bInsert = True
        Else

            bInsert = False
        End If

        If bInsert Then
            With dbCmd
                ' nRootID is left out so the server supplies it; the statements that follow find
                ' the new row through @@IDENTITY.
                .CommandText = "INSERT INTO tbRoot (" & _
                                                   "bDeleted," & _
                                                   "dteCreateDate," & _
                                                   "nCreateUser," & _
                                                   "dteEditDate," & _
                                                   "nEditUser," & _
                                                   "nPersonelID," & _
                                                   "sPersonelKod," & _
                                                   " nCariKartID," & _
                                                   "sCariKod," & _
                                                   "bGorevTamam," & _
                                                   "nSiraNo," & _
                                                   "dtTarih," & _
                                                   "sNorth," & _
                                                   "sEast," & _
                                                   " bSiraliZiyaret," & _
                                                   "dtIslemZamani" & _
                            ") VALUES (" & _
                                       bDeleted & _
                                       "," & SQLDateTime(dteCreateDate) & _
                                       "," & nCreateUser & _
                                       "," & SQLDateTime(dteEditDate) & _
                                       "," & nEditUser & _
                                       "," & nPersonelID & _
                                       ",'" & Replace(Trim(sPersonelKod), "'", " ") & "'," & _
                                       nCariKartID & _
                                       ",'" & Replace(Trim(sCariKod), "'", " ") & "'," & _
                                       bGorevTamam & _
                                       ", " & nSiraNo & _
                                       "," & SQLDateTime(dtTarih) & _
                                       ",'" & Replace(Trim(sNorth), "'", " ") & "','" & Replace(Trim(sEast), "'", " ") & "'," & _
                                       bSiraliZiyaret & _
                                       "," & SQLDateTime(dtIslemZamani) & _
                                        " )"

                .ExecuteNonQuery()
                ' Runs on the same command and connection right after the INSERT, so @@IDENTITY
                ' still refers to the row just created, and dteCreateDate is written to it a
                ' second time.
                .CommandText = "UPDATE tbRoot SET dteCreateDate=" & SQLDateTime(dteCreateDate) & " WHERE nRootID=@@IDENTITY"
                .ExecuteNonQuery()
                ' Copies the new server ID into nRootID. For example, if the server generates
                ' 1057, nRootID becomes 1057, and the next UploadToServer on this object updates
                ' that row instead of inserting again.
                .CommandText = "select @@IDENTITY as RECid"

                dbRdr = .ExecuteReader
                If dbRdr.Read Then
                    nRootID = dbRdr("RECid")
                End If
                dbRdr.Close()
            End With
        Else
            With dbCmd
                ' Updates every server column except nRootID, which is only used to find the row,
                ' and bTransfer, which the server statements never include.
                .CommandText = "UPDATE tbRoot SET " & _
                                          "bDeleted = " & bDeleted & _
                                        ",dteCreateDate = " & SQLDateTime(dteCreateDate) & _
                                        ",nCreateUser = " & nCreateUser & _
                                        ",dteEditDate = " & SQLDateTime(dteEditDate) & _
                                        ",nEditUser = " & nEditUser & _
                                        ",nPersonelID = " & nPersonelID & _
                                        ",sPersonelKod = '" & Replace(Trim(sPersonelKod), "'", " ") & "',nCariKartID = " & nCariKartID & _
                ",sCariKod = '" & Replace(Trim(sCariKod), "'", " ") & "',bGorevTamam = " & bGorevTamam & _
                ",nSiraNo = " & nSiraNo & _
                ",dtTarih = " & SQLDateTime(dtTarih) & _
                ",sNorth = '" & Replace(Trim(sNorth), "'", " ") & "',sEast = '" & Replace(Trim(sEast), "'", " ") & "',bSiraliZiyaret = " & bSiraliZiyaret & _
                ",dtIslemZamani = " & SQLDateTime(dtIslemZamani) & _
                " WHERE nRootID = " & nRootID

                .ExecuteNonQuery()
            End With
        End If

        If Not SqlConnection Then
            StopDBConn()
        End If

        UploadToServer = True
        Exit Function

' Error handler. It reports failure, closes a reader that is still open, and releases the server
' connection only if this call opened it.
HataVar:
        UploadToServer = False
        ' dbRdr is still Nothing if the error happened before any reader was opened, so it is
        ' checked before Close.
        If dbRdr IsNot Nothing AndAlso Not dbRdr.IsClosed Then
            dbRdr.Close()
        End If
        If Not SqlConnection Then
            StopDBConn()
        End If
        ' Shows the runtime error number and description joined by a dash.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ':::: Özet...: Sunucudaki kayıtları çekip yerelde tek bir tablo oluşturur.
    ':::: Tarih......: 25.08.2009
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        ' Copies server rows into the local tbRoot one at a time. In full mode (bOnlyModified
        ' False) the local table is emptied first. In modified mode only server rows with
        ' dteEditDate at or after the newest local dteEditDate are fetched. Each row is loaded
        ' into this object's own fields, so after the loop the instance holds the last row read.
        Dim SqlConnection As Boolean
        Dim bInsert As Boolean

        Dim dbCmd As New SqlCommand
        Dim dbCmdL As New SqlCeCommand
        Dim dbCmdU As New SqlCeCommand
        Dim dbRdr As SqlDataReader
        Dim dbRdrL As SqlCeDataReader
        ' Starts as the caller's sFilter; in modified mode the edit-date condition is added to it.
        Dim sQueryFilter As String = sFilter

        Download_All_FromServer = False
        SqlConnection = False

        If dbConn.State <> ConnectionState.Open Then
            SqlConnection = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            SqlConnection = True
        End If

        ' Full mode deletes every local row, not just those matching sFilter, before the download.
        If Not bOnlyModified Then
            With dbCmdL
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbRoot"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With dbCmdU
                .Connection = dbConnCE
                ' The newest edit date is taken only among local rows matching sFilter, so each
                ' filter keeps its own cut-off point.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EditDate FROM tbRoot WHERE 1=1 " & sFilter
                dbRdrL = .ExecuteReader
                If dbRdrL.Read Then
                    If Not IsDBNull(dbRdrL("MAX_EditDate")) Then
                        ' ">=" rather than ">" fetches rows edited at exactly the stored latest
                        ' time again. For example, with 10:00 as the newest local edit, server
                        ' rows at 10:00 and later come back and go through the update path. On an
                        ' empty local table MAX is DBNull, no condition is added, and every server
                        ' row matching sFilter is fetched.
                        sQueryFilter &= " AND dteEditDate>=" & SQLDateTime(dbRdrL("MAX_EditDate")) & " "
                    End If
                End If
                dbRdrL.Close()
                dbRdrL.Dispose()
                dbCmdU.Dispose()
            End With
        End If

        dbCmd.Connection = dbConn

        ' The count uses the same filter as the data query, so glb_ProsesMaxRecord gives the
        ' progress total that glb_ProsesActiveRecord climbs toward.
        dbCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM tbRoot WHERE 1=1 " & sQueryFilter

        dbRdr = dbCmd.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dbRdr.Read Then
            glb_ProsesMaxRecord = IfDBNull(dbRdr("ToplamKayit"), 0)
        End If
        dbRdr.Close()

        dbCmd.CommandText = "SELECT nRootID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,nPersonelID,sPersonelKod, nCariKartID,sCariKod,bGorevTamam,nSiraNo,dtTarih,sNorth,sEast, bSiraliZiyaret,dtIslemZamani" & _
                           " FROM tbRoot " & _
                           " WHERE 1=1 " & sQueryFilter
        ' Rows come in ascending nRootID order, so progress advances through the IDs in a fixed
        ' order.
        dbCmd.CommandText &= "  ORDER BY nRootID "

        dbRdr = dbCmd.ExecuteReader
        Do While dbRdr.Read
            ' Counted before the row is stored, so the counter includes a row that is being
            ' processed when cancel is noticed.
            glb_ProsesActiveRecord += 1
            nRootID = IfDBNull(dbRdr("nRootID"), 0)
            bDeleted = IfDBNull(dbRdr("bDeleted"), 0)
            dteCreateDate = IfDBNull(dbRdr("dteCreateDate"), DateSerial(1900, 1, 1))
            nCreateUser = IfDBNull(dbRdr("nCreateUser"), 0)
            dteEditDate = IfDBNull(dbRdr("dteEditDate"), DateSerial(1900, 1, 1))
            nEditUser = IfDBNull(dbRdr("nEditUser"), 0)
            nPersonelID = IfDBNull(dbRdr("nPersonelID"), 0)
            sPersonelKod = IfDBNull(dbRdr("sPersonelKod"), "")
            nCariKartID = IfDBNull(dbRdr("nCariKartID"), 0)
            sCariKod = IfDBNull(dbRdr("sCariKod"), "")
            bGorevTamam = IfDBNull(dbRdr("bGorevTamam"), 0)
            nSiraNo = IfDBNull(dbRdr("nSiraNo"), 0)
            dtTarih = IfDBNull(dbRdr("dtTarih"), DateSerial(1900, 1, 1))
            sNorth = IfDBNull(dbRdr("sNorth"), "")
            sEast = IfDBNull(dbRdr("sEast"), "")
            bSiraliZiyaret = IfDBNull(dbRdr("bSiraliZiyaret"), 0)
            dtIslemZamani = IfDBNull(dbRdr("dtIslemZamani"), DateSerial(1900, 1, 1))


            ' An empty query filter happens only when the local table was just emptied (or was
            ' empty) and sFilter is empty, so rows are inserted without checking whether they
            ' exist. Any other case looks up the nRootID first, to avoid duplicating a row that is
            ' already stored.
            If sQueryFilter = "" Then
                ' The server's nRootID is nonzero here, so Insert_Local keeps it instead of
                ' numbering the row locally.
                Insert_Local()
            Else
                bInsert = True
                ' A new command is made for each row because the previous one was disposed after
                ' its lookup.
                dbCmdU = New SqlCeCommand
                With dbCmdU
                    .Connection = dbConnCE
                    .CommandText = "SELECT nRootID FROM tbRoot WHERE nRootID=" & nRootID
                    dbRdrL = .ExecuteReader
                    If dbRdrL.Read Then
                        bInsert = False
                    End If
                    dbRdrL.Close()
                    dbRdrL.Dispose()
                    dbCmdU.Dispose()
                End With
                If bInsert Then
                    Insert_Local()
                Else
                    ' An existing local row is overwritten with the server values through
                    ' Update_Local, which matches on nRootID.
                    Update_Local()
                End If
            End If

            ' Lets the UI handle events between rows, so a cancel action can set
            ' glb_ProsesCanceled. Rows already stored stay in place, and the function still
            ' returns True.
            Application.DoEvents()
            If glb_ProsesCanceled Then Exit Do
        Loop
        dbRdr.Close()


        Download_All_FromServer = True
        If Not SqlConnection Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Drops the local tbRoot when the local connection is open and INFORMATION_SCHEMA lists the
    ''' table; otherwise it does nothing.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dbCmdL As New SqlCeCommand
        Dim bTableExists As Boolean = False
        With dbCmdL
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbRoot'"
            Dim dbRdr As SqlCeDataReader = .ExecuteReader
            If dbRdr.Read Then
                bTableExists = True
            End If
            dbRdr.Close()
            dbRdr.Dispose()
            .Dispose()
        End With

        If bTableExists = True Then
            dbCmdL = New SqlCeCommand
            With dbCmdL
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbRoot"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Clears sFilter and, when the local connection is open, creates tbRoot if INFORMATION_SCHEMA
    ''' does not list it. With a closed connection no table check is made, but the object's fields
    ''' can still be used.
    ''' </summary>
    Public Sub New()
        sFilter = ""
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dbCmd As New SqlCeCommand
        Dim bTableExists As Boolean = False
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbRoot'"
            Dim dbRdr As SqlCeDataReader = .ExecuteReader
            If dbRdr.Read Then
                bTableExists = True
            End If
            dbRdr.Close()
            dbRdr.Dispose()
            .Dispose()
        End With

        If Not bTableExists Then
            CreateTable_Local()
        End If

    End Sub
End Class
