' Refreshes local SQL Server Compact tables on dbConnCE from a remote SQL Server database on
' dbConn: exchange rates, users, discounts, account and stock balances, and an emptied tbSENETLER.
' Each routine checks the connections, reads remote rows with a SqlDataReader and writes local
' rows one at a time through a reused SqlCeCommand. It returns True only when the whole pass
' finishes. The Create routines add a local table only when INFORMATION_SCHEMA shows it missing,
' and the update routines call them before deleting or inserting. Failures jump to an On Error
' handler that closes open readers, shows a message box and returns False.
Option Explicit On 

Imports System.Data.SqlServerCe
Imports System.Collections

Imports System.Data.SqlClient

Partial Module modDatabase

    ''' <summary>
    ''' Rebuilds tbDOVIZ_KURLARI with one row per currency number: the newest remote rate row whose
    ''' four prices are not all zero. It opens the remote connection itself when needed and records
    ''' that in bStartConn, so StopDBConn runs only for a connection this call opened.
    ''' </summary>
    Function Update_DovizKurlari()
        On Error GoTo ErrorHandler

        Dim cmdSql As New SqlCeCommand
        Dim cmdUp As New SqlCeCommand
        Dim cmdUpMSSQL As New SqlClient.SqlCommand
        Dim rs As SqlCeDataReader
        Dim rsMSSQL As SqlClient.SqlDataReader
        Dim DovList As ArrayList
        Dim bStartConn As Boolean
        Dim bAlreadyConnected As Boolean
        Dim iLoopNo As Integer

        Update_DovizKurlari = False
        bStartConn = False
        cmdSql.Connection = dbConnCE
        ' A row back from INFORMATION_SCHEMA means the local table exists. bAlreadyConnected holds
        ' that result here and is reused later for the connect result.
        cmdSql.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbDOVIZ_KURLARI'"
        rs = cmdSql.ExecuteReader()

        bAlreadyConnected = False
        If rs.Read Then
            bAlreadyConnected = True
        End If
        rs.Close()
        rs.Dispose()
        cmdSql.Dispose()

        ' Create_tbDOVIZ_KURLARI runs the same probe again, so calling it for an existing table
        ' would create nothing.
        If bAlreadyConnected = False Then Create_tbDOVIZ_KURLARI()

        cmdUp = New SqlCeCommand
        cmdUpMSSQL = New SqlClient.SqlCommand()

        Update_DovizKurlari = False
        ' The local database must already be open. This function never opens it and returns False
        ' before touching any data if it is closed.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = StartDBConn()
            If Not bAlreadyConnected Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                Exit Function
            End If
            bStartConn = True
        End If

        cmdUp.Connection = dbConnCE

        ' The whole local table is cleared before the copy, so a failure partway leaves only the
        ' rows inserted so far.
        cmdUp.CommandText = "DELETE FROM tbDOVIZ_KURLARI"
        cmdUp.ExecuteNonQuery()

        cmdUpMSSQL.Connection = dbConn

        ' Currency numbers are collected first and the reader is closed, because a SqlClient
        ' connection without multiple active result sets allows only one open reader. The
        ' per-currency queries below reuse the same command and connection. A NULL dov_no becomes
        ' 0.
        cmdUpMSSQL.CommandText = "SELECT distinct dov_no " & _
        " FROM MikroDB_V12..DOVIZ_KURLARI "
        rsMSSQL = cmdUpMSSQL.ExecuteReader()

        DovList = New ArrayList
        Do While rsMSSQL.Read()
            DovList.Add(IfDBNull(rsMSSQL.Item("dov_no"), 0))
        Loop
        rsMSSQL.Close()

        For iLoopNo = 0 To DovList.Count - 1
            ' TOP 1 with ORDER BY dov_tarih DESC picks the latest date, and the WHERE skips rows
            ' whose four prices are all zero. If the newest row is all zeros, the latest earlier
            ' row with a nonzero price is taken instead. CLng then CStr turn the stored number
            ' into plain digits for the SQL text.
            cmdUpMSSQL.CommandText = "SELECT TOP 1 *  FROM MikroDB_V12..DOVIZ_KURLARI " & _
            "WHERE (dov_fiyat1<>0 OR dov_fiyat2<>0  OR dov_fiyat3<>0  OR dov_fiyat4<>0 ) AND dov_no=" & CStr(CLng(DovList.Item(iLoopNo))) & " " & _
            "ORDER BY dov_tarih DESC"

            rsMSSQL = cmdUpMSSQL.ExecuteReader()
            Do While rsMSSQL.Read()
                ' Values are spliced into the SQL text. SQLDateTime formats the date, and each
                ' price passes through CommaToPoint before it joins the comma-separated VALUES
                ' list.
                cmdUp.CommandText = "INSERT INTO tbDOVIZ_KURLARI" & _
                " (dov_RECno,dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4) VALUES(" & _
                    rsMSSQL.Item("dov_RECno") & "," & _
                    rsMSSQL.Item("dov_no") & "," & _
                    SQLDateTime(rsMSSQL.Item("dov_tarih")) & "," & _
                    CommaToPoint(rsMSSQL.Item("dov_fiyat1")) & "," & _
                    CommaToPoint(rsMSSQL.Item("dov_fiyat2")) & "," & _
                    CommaToPoint(rsMSSQL.Item("dov_fiyat3")) & "," & _
                    CommaToPoint(rsMSSQL.Item("dov_fiyat4")) & ")"

                cmdUp.ExecuteNonQuery()
            Loop
            ' Each per-currency reader is closed before the next ExecuteReader on the same
            ' command.
            rsMSSQL.Close()
        Next
        cmdUp.Dispose()

        If bStartConn Then
            StopDBConn()
        End If

        Update_DovizKurlari = True
        Exit Function
ErrorHandler:
        Update_DovizKurlari = False
        ' Any failure in the copy lands here. The function reports False, and the remote
        ' connection is closed only if this function opened it.
        If rsMSSQL IsNot Nothing Then rsMSSQL.Close()
        If bStartConn Then StopDBConn()
        MsgBox("Update_DovizKurlari: Vergi Tablosu yüklenemedi!" & vbCrLf & "Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Replaces tbKULLANICILAR with every remote user row in User_no order. It uses the same table
    ''' probe, open-local-connection rule and bStartConn cleanup as Update_DovizKurlari.
    ''' </summary>
    Function Update_KULLANICILAR() As Boolean
        On Error GoTo ErrorHandler

        Dim cmdSql As New SqlCeCommand
        Dim cmdUp As New SqlCeCommand
        Dim cmdUpMSSQL As New SqlClient.SqlCommand
        Dim rs As SqlCeDataReader
        Dim rsMSSQL As SqlClient.SqlDataReader
        Dim bStartConn As Boolean
        Dim bAlreadyConnected As Boolean


        Update_KULLANICILAR = False
        bStartConn = False
        cmdSql.Connection = dbConnCE
        cmdSql.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKULLANICILAR'"
        rs = cmdSql.ExecuteReader()

        bAlreadyConnected = False
        If rs.Read Then
            bAlreadyConnected = True
        End If
        rs.Close()
        rs.Dispose()
        cmdSql.Dispose()

        If bAlreadyConnected = False Then Create_tbKULLANICILAR()

        cmdUp = New SqlCeCommand
        cmdUpMSSQL = New SqlClient.SqlCommand()

        Update_KULLANICILAR = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = StartDBConn()
            If Not bAlreadyConnected Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                Exit Function
            End If
            bStartConn = True
        End If

        cmdUp.Connection = dbConnCE
        cmdUpMSSQL.Connection = dbConn

        ' The local table is emptied first, so after success it holds exactly the remote rows.
        cmdUp.CommandText = "DELETE FROM tbKULLANICILAR"
        cmdUp.ExecuteNonQuery()

        cmdUpMSSQL.CommandText = "SELECT * FROM MikroDB_V12..KULLANICILAR ORDER BY User_no"
        rsMSSQL = cmdUpMSSQL.ExecuteReader()

        Do While rsMSSQL.Read()
            ' The numeric keys are spliced into the text, while the name goes through @UserName.
            ' Parameters.Clear runs on each row because cmdUp is reused and would otherwise
            ' collect a duplicate parameter. A NULL name is stored as an empty string, with
            ' surrounding spaces trimmed.
            cmdUp.CommandText = "INSERT INTO tbKULLANICILAR" & _
            " (User_RECno,User_no,User_name) VALUES(" & _
            rsMSSQL.Item("User_RECno") & "," & _
            rsMSSQL.Item("User_no") & ",@UserName)"
            cmdUp.Parameters.Clear()
            cmdUp.Parameters.Add(New SqlCeParameter("@UserName", Trim(IfDBNull(rsMSSQL.Item("User_name"), ""))))

            cmdUp.ExecuteNonQuery()
        Loop

        rsMSSQL.Close()
        cmdUp.Dispose()

        If bStartConn Then     StopDBConn()

        Update_KULLANICILAR = True
        Exit Function
ErrorHandler:
        Update_KULLANICILAR = False
        If rsMSSQL IsNot Nothing Then rsMSSQL.Close()
        If bStartConn Then StopDBConn()
        MsgBox("Update_KULLANICILAR: Vergi Tablosu yüklenemedi!" & vbCrLf & "Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Overwrites cari_bakiye for each local account whose code lies between sStartCariKod and
    ''' sEndCariKod, inclusive, with the balance computed by the remote fn_CariHesapDurum. Unlike
    ''' the routines above, it never opens the remote connection and returns False at once if either
    ''' connection is closed.
    ''' </summary>
    Function Cari_Bakiye_Cek() As Boolean
        On Error GoTo ErrorHandler

        Dim cmdSql As New SqlCeCommand
        Dim cmdUp As New SqlCeCommand
        Dim cmdSqlMSSQL As New SqlClient.SqlCommand
        Dim rs As SqlCeDataReader
        Dim rsMSSQL As SqlClient.SqlDataReader


        Cari_Bakiye_Cek = False
        If dbConn.State <> ConnectionState.Open Then
            Exit Function
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        cmdSql.Connection = dbConnCE
        cmdUp.Connection = dbConnCE
        cmdSqlMSSQL.Connection = dbConn

        cmdSql.CommandText = "SELECT cari_kod, cari_bakiye FROM tbCari WHERE cari_kod>=@StartKod " & _
                        "AND cari_kod<=@EndKod"
        ' If() substitutes an empty string for a Nothing bound. With both bounds Nothing, only
        ' accounts whose code is empty fall in the range.
        cmdSql.Parameters.Add(New SqlCeParameter("@StartKod", If(sStartCariKod, "")))
        cmdSql.Parameters.Add(New SqlCeParameter("@EndKod", If(sEndCariKod, "")))
        rs = cmdSql.ExecuteReader()

        Do While rs.Read()
            ' The balance is column E minus column F, with NULLs taken as 0. For example, E=150
            ' and F=40 give 110. Only the first row the function returns is read.
            cmdSqlMSSQL.CommandText = "SELECT (ISNULL(E,0)-ISNULL(F,0)) AS Bakiye " & _
                                     "FROM dbo.fn_CariHesapDurum('0',0,@CariKod,0,NULL,NULL,'',0)"
            cmdSqlMSSQL.Parameters.Clear()
            cmdSqlMSSQL.Parameters.Add(New SqlClient.SqlParameter("@CariKod", IfDBNull(rs.Item("cari_kod"), "")))

            rsMSSQL = cmdSqlMSSQL.ExecuteReader()
            rsMSSQL.Read()
            cmdUp.CommandText = "UPDATE tbCari SET cari_bakiye=" & CommaToPoint(rsMSSQL.Item("Bakiye")) & " " & _
                                "WHERE cari_kod=@CariKod"
            cmdUp.Parameters.Clear()
            cmdUp.Parameters.Add(New SqlCeParameter("@CariKod", Trim(rs.Item("cari_kod"))))
            cmdUp.ExecuteNonQuery()
            ' Closed before the next account's ExecuteReader, since only one remote reader may be
            ' open on the connection.
            rsMSSQL.Close()
        Loop

        rs.Close()
        rs.Dispose()
        cmdSql.Dispose()
        cmdUp.Dispose()

        Cari_Bakiye_Cek = True
        Exit Function
ErrorHandler:
        Cari_Bakiye_Cek = False
        If rsMSSQL IsNot Nothing Then rsMSSQL.Close()
        If rs IsNot Nothing Then rs.Close()
        MsgBox("Cari_Bakiye_Cek: Carilerin bakiyeleri yüklenemedi!" & vbCrLf & "Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Syncs tbIskonto from STOK_CARI_ISKONTO_TANIMLARI, collapsing up to six chained percentages
    ''' into one effective discount plus a text list. When the local table holds a last-update date,
    ''' it fetches only remote rows at or after that date. Otherwise it clears the table and loads
    ''' everything.
    ''' </summary>
    Function Update_Iskontolar() As Boolean
        On Error GoTo ErrorHandler

        Dim cmdSql As New SqlCeCommand
        Dim cmdUp As New SqlCeCommand
        Dim cmdSqlMSSQL As New SqlClient.SqlCommand
        Dim dtLastUpdate As DateTime
        Dim sWhereCls As String = ""

        Dim iLoopNo As Long
        Dim rsMSSQL As SqlClient.SqlDataReader
        Dim rs As SqlCeDataReader
        Dim DeepIsk As Double
        Dim OrgIsk As Double
        Dim sAciklama As String

        Update_Iskontolar = False
        If dbConn.State <> ConnectionState.Open Then
            Exit Function
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        cmdSql.Connection = dbConnCE
        sWhereCls = ""

        ' MAX over an empty table still returns one row holding NULL. That leaves sWhereCls empty
        ' and selects the full reload.
        cmdSql.CommandText = "SELECT MAX(isk_lastup_date) as dtLastUpdate FROM tbIskonto"
        rs = cmdSql.ExecuteReader()
        If rs.Read Then
            If rs.Item("dtLastUpdate") IsNot DBNull.Value Then
                dtLastUpdate = rs.Item("dtLastUpdate")
                ' The bound is >=, so rows stamped exactly at the last date are fetched again. The
                ' per-row DELETE below keeps them from being stored twice.
                sWhereCls = " AND (isk_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        rs.Close()
        rs.Dispose()
        cmdSql.Dispose()

        cmdSqlMSSQL.Connection = dbConn

        ' Ordering by date, then record number, means a later row for the same stock and account
        ' pair replaces an earlier one within this pass.
        cmdSqlMSSQL.CommandText = "SELECT   isk_lastup_date, isk_stok_kod, isk_cari_kod, isk_isim," & _
        " isk_isk1_yuzde, isk_isk2_yuzde, isk_isk3_yuzde, isk_isk4_yuzde, isk_isk5_yuzde, isk_isk6_yuzde" & _
        " FROM STOK_CARI_ISKONTO_TANIMLARI WHERE isk_RECno>=0  " & sWhereCls & " ORDER BY isk_lastup_date,isk_RECno "

        rsMSSQL = cmdSqlMSSQL.ExecuteReader()

        cmdUp.Connection = dbConnCE

        If sWhereCls = "" Then
            cmdUp.CommandText = "DELETE FROM tbIskonto"
            cmdUp.ExecuteNonQuery()
        End If

        Do While rsMSSQL.Read()

            sAciklama = ""
            ' Percentages are read in order, and the chain stops at the first zero, so values
            ' after a zero are ignored. Each step applies the next percentage to what remains: 10
            ' then 20 gives 10 + (90 × 20 / 100) = 28. sAciklama then becomes "10 20", with each
            ' value in two-digit form such as "05".
            For iLoopNo = 1 To 6
                OrgIsk = rsMSSQL.Item("isk_isk" & CStr(iLoopNo) & "_yuzde")
                If OrgIsk = 0 Then     Exit For
                If iLoopNo = 1 Then
                    DeepIsk = OrgIsk
                Else
                    DeepIsk = DeepIsk + ((100 - DeepIsk) * OrgIsk / 100)
                End If
                If iLoopNo > 1 Then sAciklama = sAciklama & " "
                sAciklama = sAciklama & Format(OrgIsk, "00")
            Next
            ' In incremental mode the existing row for this stock and account is removed first,
            ' even when no new row will be inserted.
            If sWhereCls <> "" Then
                cmdUp.CommandText = "DELETE FROM tbIskonto WHERE isk_stok_kod=@StokKod AND isk_cari_kod=@CariKod"
                cmdUp.Parameters.Clear()
                cmdUp.Parameters.Add(New SqlCeParameter("@StokKod", IfDBNull(rsMSSQL.Item("isk_stok_kod"), "")))
                cmdUp.Parameters.Add(New SqlCeParameter("@CariKod", IfDBNull(rsMSSQL.Item("isk_cari_kod"), "")))
                cmdUp.ExecuteNonQuery()
            End If
            ' iLoopNo is 1 with OrgIsk 0 only when the first percentage is zero. Such rows are not
            ' stored, so in incremental mode they end up deleted locally. When all six percentages
            ' are nonzero, the loop ends with iLoopNo at 7 and the row is kept.
            If iLoopNo = 1 And OrgIsk = 0 Then     Continue Do
            ' Date, effective discount and description are spliced into the SQL text, while the
            ' two codes and the name go through parameters.
            cmdUp.CommandText = "INSERT INTO tbIskonto (isk_lastup_date, isk_stok_kod, isk_cari_kod, isk_isim, mIskonto,sAciklama ) VALUES ("
            cmdUp.CommandText = cmdUp.CommandText & SQLDateTime(rsMSSQL.Item("isk_lastup_date")) & ","
            cmdUp.CommandText = cmdUp.CommandText & "@StokKod,"
            cmdUp.CommandText = cmdUp.CommandText & "@CariKod,"
            cmdUp.CommandText = cmdUp.CommandText & "@Isim,"
            cmdUp.CommandText = cmdUp.CommandText & CommaToPoint(DeepIsk) & ","
            cmdUp.CommandText = cmdUp.CommandText & "'" & sAciklama & "')"
            cmdUp.Parameters.Clear()
            cmdUp.Parameters.Add(New SqlCeParameter("@StokKod", IfDBNull(rsMSSQL.Item("isk_stok_kod"), "")))
            cmdUp.Parameters.Add(New SqlCeParameter("@CariKod", IfDBNull(rsMSSQL.Item("isk_cari_kod"), "")))
            cmdUp.Parameters.Add(New SqlCeParameter("@Isim", IfDBNull(rsMSSQL.Item("isk_isim"), "")))

            cmdUp.ExecuteNonQuery()
        Loop
        rsMSSQL.Close()
        rsMSSQL = Nothing
        cmdUp.Dispose()
        cmdUp = Nothing

        Update_Iskontolar = True
        Exit Function

ErrorHandler:
        Update_Iskontolar = False
        If rsMSSQL IsNot Nothing Then rsMSSQL.Close()
        MsgBox("Update_Iskontolar: İskontolar yüklenemedi!" & vbCrLf & "Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Sets stok_bakiye on every row of tbStok to the remote fn_DepodakiMiktar result for warehouse
    ''' glb_dep_no. Both connections must already be open, or it returns False without changes.
    ''' </summary>
    Function Stok_Bakiye_Cek(Optional ByVal filter_stok_kod As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim dbCmdSql As New SqlCeCommand
        Dim dbCmdUp As New SqlCeCommand
        Dim dbCmdSqlMSSQL As New SqlClient.SqlCommand
        Dim dbRSql As SqlCeDataReader
        Dim rmMSSQL As SqlClient.SqlDataReader
        ' Captured once, so every stock is measured against the same date passed through
        ' sStartDate.
        Dim dteNow As DateTime = Now

        Stok_Bakiye_Cek = False
        If dbConn.State <> ConnectionState.Open Then
            Exit Function
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        dbCmdSql.Connection = dbConnCE
        dbCmdUp.Connection = dbConnCE
        dbCmdSqlMSSQL.Connection = dbConn
        dbCmdSql.CommandText = "SELECT sto_kod FROM tbStok"
        dbRSql = dbCmdSql.ExecuteReader()
        Do While dbRSql.Read()

            dbCmdSqlMSSQL.CommandText = "Select dbo.fn_DepodakiMiktar(@StoKod," & _
                                            glb_dep_no & "," & sStartDate(dteNow) & ") as Bakiye"
            dbCmdSqlMSSQL.Parameters.Clear()
            dbCmdSqlMSSQL.Parameters.Add(New SqlClient.SqlParameter("@StoKod", IfDBNull(dbRSql.Item("sto_kod"), "")))

            rmMSSQL = dbCmdSqlMSSQL.ExecuteReader()
            rmMSSQL.Read()
            dbCmdUp.CommandText = "UPDATE tbStok SET stok_bakiye=" & CommaToPoint(rmMSSQL.Item("Bakiye")) & " " & _
                                  "WHERE sto_kod=@StoKod"
            dbCmdUp.Parameters.Clear()
            dbCmdUp.Parameters.Add(New SqlCeParameter("@StoKod", IfDBNull(dbRSql.Item("sto_kod"), "")))
            dbCmdUp.ExecuteNonQuery()
            ' Closed on each pass so the next stock's query can open a reader on the remote
            ' connection.
            rmMSSQL.Close()
        Loop

        dbRSql.Close()
        dbRSql.Dispose()
        dbCmdSql.Dispose()
        dbCmdUp.Dispose()
        Stok_Bakiye_Cek = True
        Exit Function
ErrorHandler:
        Stok_Bakiye_Cek = False
        If rmMSSQL IsNot Nothing Then rmMSSQL.Close()
        If dbRSql IsNot Nothing Then dbRSql.Close()
        MsgBox("Stok_Bakiye_Cek: Stokların miktarları yüklenemedi!" & vbCrLf & "Hata:" & CStr(Err.Number) & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Makes sure tbSENETLER exists and empties it, returning True once the delete succeeds. If
    ''' either connection is closed, it exits with the Boolean default, False.
    ''' </summary>
    Function Update_Senetler() As Boolean
        On Error GoTo hata
        Dim cmdUpMSSQL As New SqlClient.SqlCommand
        Dim cmdUp As New SqlCeCommand
        Dim bAlreadyConnected As Boolean = False
        Dim ekekle As New clsODEME_EMIRLERI(False)


        If dbConn.State <> ConnectionState.Open Then
            Exit Function
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        Create_tbSENETLER()

        cmdUp.Connection = dbConnCE
        cmdUp.CommandText = "DELETE FROM tbSENETLER"
        cmdUp.ExecuteNonQuery()

        Return True
hata:
        MsgBox("(Update_Senetler) Hata:" & Err.Number & "-" & Err.Description)
        Return False

    End Function
    ''' <summary>
    ''' Creates tbSENETLER only when the INFORMATION_SCHEMA probe finds no table of that name,
    ''' leaving an existing table as it is. Errors are shown in a message box but not reported to
    ''' the caller.
    ''' </summary>
    Sub Create_tbSENETLER()
        On Error GoTo ErrorHandler


        Dim cmdSql As New SqlCeCommand
        Dim rs As SqlCeDataReader

        Dim bAlreadyConnected As Boolean

        cmdSql.Connection = dbConnCE
        cmdSql.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSENETLER'"
        rs = cmdSql.ExecuteReader()

        bAlreadyConnected = False
        If rs.Read Then
            bAlreadyConnected = True
        End If
        rs.Close()
        rs.Dispose()

        If bAlreadyConnected = False Then
            cmdSql.CommandText = "CREATE TABLE tbSENETLER (" & _
                                "MID INT IDENTITY(1,1)," & _
                                 "sck_RECno INT DEFAULT 0," & _
                                 "Durumu nVARCHAR(50)," & _
                                "sck_refno nVARCHAR(25) DEFAULT ''," & _
                               "sck_vade DATETIME," & _
                               "sck_tutar FLOAT DEFAULT 0," & _
                               "sck_odenen FLOAT DEFAULT 0," & _
                               "sck_kalan FLOAT DEFAULT 0," & _
                               "ParaBirimi nVARCHAR(50)," & _
                               "Kimin nVARCHAR(50)," & _
                               "sck_ilk_hareket_tarihi DATETIME," & _
                               "cari_kod nVARCHAR(25) ," & _
                               "cari_adi nVARCHAR(50)," & _
                               "kas_kod nVARCHAR(25)," & _
                               "kas_adi nVARCHAR(50))"

            cmdSql.ExecuteNonQuery()
        End If

        Exit Sub
ErrorHandler:
        MsgBox("(Create_tbSENETLER) Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Follows the same probe-then-create pattern for tbKULLANICILAR. It adds an identity MID key
    ''' plus the three user columns that Update_KULLANICILAR fills.
    ''' </summary>
    Sub Create_tbKULLANICILAR()
        On Error GoTo ErrorHandler


        Dim cmdSql As New SqlCeCommand
        Dim rs As SqlCeDataReader

        Dim bAlreadyConnected As Boolean

        cmdSql.Connection = dbConnCE
        cmdSql.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKULLANICILAR'"
        rs = cmdSql.ExecuteReader()

        bAlreadyConnected = False
        If rs.Read Then
            bAlreadyConnected = True
        End If
        rs.Close()
        rs.Dispose()

        If bAlreadyConnected = False Then
            cmdSql.CommandText = "CREATE TABLE tbKULLANICILAR (" & _
                                "MID INT IDENTITY(1,1)," & _
                                 "User_RECno INT DEFAULT 0," & _
                                 "User_no INT DEFAULT 0," & _
                                "User_name nVARCHAR(20) DEFAULT ''" & _
                                 ")"

            cmdSql.ExecuteNonQuery()
        End If
        cmdSql.Dispose()

        Exit Sub
ErrorHandler:
        MsgBox("(Create_tbKULLANICILAR) Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Follows the same probe-then-create pattern for tbDOVIZ_KURLARI. It returns True whether the
    ''' table already existed or was just created, and returns bCallMeBack, which is False, after an
    ''' error.
    ''' </summary>
    Function Create_tbDOVIZ_KURLARI() As Boolean
        On Error GoTo ErrorHandler

        Dim cmdSql As New SqlCeCommand
        Dim rs As SqlCeDataReader
        Dim bCallMeBack As Boolean = False

        Dim bAlreadyConnected As Boolean

        bAlreadyConnected = False

        cmdSql.Connection = dbConnCE
        cmdSql.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbDOVIZ_KURLARI'"
        rs = cmdSql.ExecuteReader()
        If rs.Read Then
            bAlreadyConnected = True
        End If
        rs.Close()
        rs.Dispose()

        If bAlreadyConnected = False Then
            ' These columns match the ones Update_DovizKurlari inserts. MID is filled by the
            ' identity and is never written by the copy.
            cmdSql.CommandText = "CREATE TABLE tbDOVIZ_KURLARI (" & _
                                "MID INT IDENTITY(1,1)," & _
                                 "dov_RECno INT DEFAULT 0," & _
                                "dov_no INT DEFAULT 0," & _
                                 "dov_tarih DATETIME," & _
                                "dov_fiyat1 FLOAT DEFAULT 0," & _
                                "dov_fiyat2 FLOAT DEFAULT 0," & _
                                "dov_fiyat3 FLOAT DEFAULT 0," & _
                               "dov_fiyat4 FLOAT DEFAULT 0)"

            cmdSql.ExecuteNonQuery()
        End If
        cmdSql.Dispose()

        Create_tbDOVIZ_KURLARI = True

        Exit Function
ErrorHandler:
        MsgBox("(Create_tbDOVIZ_KURLARI) Hata:" & CStr(Err.Number) & "-" & Err.Description)
        Create_tbDOVIZ_KURLARI = bCallMeBack
    End Function


End Module
