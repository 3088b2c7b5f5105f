' Pushes untransferred records from the local SQL Server CE database to the remote SQL Server:
' cash collections, cash expenses, orders and warehouse slips. Each function reads local header
' rows with bTransfer = 0 and handles one header at a time. For each header it opens a server
' transaction, writes the header or its detail lines through insert helpers on dbConn, commits,
' and only then flags the local row bTransfer=1. Inside the loop, an error jumps to L0, which
' closes readers, disposes commands, rolls back the open server transaction and returns False
' without a message; errors before the first header is read go to L1, which shows a message box.
' dbConnCE must already be open; three functions open and close the server link with
' StartDBConn/StopDBConn, while SendSiparisToServer needs dbConn open beforehand and never closes
' it.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Partial Module modDatabase

    ''' <summary>
    ''' Posts each untransferred cash collection as a single cari movement on the server, then
    ''' updates the local cari's islem_bakiye and refreshes its cari_bakiye from the server. Returns
    ''' True only if every header completes.
    ''' </summary>
    Public Function SendNakitTahsilatToServer() As Boolean
        On Error GoTo L1
        Dim cmdLocal As New SqlCeCommand
        Dim cmdLocalSub As New SqlCeCommand
        Dim cmdLocalTbl As SqlCeCommand
        Dim cmdServer As SqlClient.SqlCommand
        Dim reader As SqlCeDataReader
        Dim readerSub As SqlCeDataReader
        Dim readerServer As SqlClient.SqlDataReader
        Dim nFisNO, nEvrakSno, nID As Long
        Dim SEvrakNo As String = ""
        ' False is the default, so leaving through either error handler returns False.
        SendNakitTahsilatToServer = False
        ' The local connection is never opened here; the caller must already have opened it.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veritabanı bağlantısı yok!")
            Return False
        End If
        ' Both the normal end and the L0 path call StopDBConn after this succeeds; the L1 path
        ' does not.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Return False
        End If
        cmdServer = New SqlClient.SqlCommand
        cmdServer.Connection = dbConn
        cmdLocalSub.Connection = dbConnCE
        cmdLocal.Connection = dbConnCE
        cmdLocalTbl = New SqlCeCommand
        cmdLocalTbl.Connection = dbConnCE
        ' The bTransfer flag, set to 1 after each commit, keeps a second run from resending the
        ' same row.
        cmdLocal.CommandText = "SELECT * FROM tbNakitTahsilat WHERE bTransfer = 0"
        reader = cmdLocal.ExecuteReader
        While reader.Read

            ' From here on, errors go to L0, which rolls back only the current header; headers
            ' already committed and flagged stay as they are.
            On Error GoTo L0
            ' The transaction is raw T-SQL on dbConn rather than a SqlTransaction object, so
            ' commands on that connection (which is passed to the insert helper) run inside it.
            cmdServer.CommandText = "BEGIN TRANSACTION"
            cmdServer.ExecuteNonQuery()

            cmdLocalSub.CommandText = "SELECT * FROM tbNakitTahsilat WHERE nNakitTahsilatID=" & reader.Item("nNakitTahsilatID")
            readerSub = cmdLocalSub.ExecuteReader

            nID = 0

            nFisNO = GetNTEvrakSiraNo(SEvrakNo, 1)


            nEvrakSno = insertCariHaraket(dbConn, reader.Item("cari_kod"), reader.Item("dtTarih"), SEvrakNo, nFisNO, 0, 1, 0, 0, 1, _
                                              reader.Item("mYekun"), 0, reader.Item("sth_aciklama"), 0, 0, 0, 0, 0, 0, True, reader.Item("sth_kas_kod"))
            readerSub.Close()

            ' The @@TRANCOUNT guard keeps COMMIT from raising an error if no transaction is open
            ' on the server any more.
            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 COMMIT TRANSACTION"
                cmdServer.ExecuteNonQuery()
            End If

            ' The local flag is set only after the server commit, so a rolled-back header stays at
            ' bTransfer = 0 and is retried on the next run.
            cmdLocalTbl.CommandText = "UPDATE tbNakitTahsilat SET bTransfer=1 WHERE nNakitTahsilatID=" & reader.Item("nNakitTahsilatID")
            cmdLocalTbl.ExecuteNonQuery()

            ' The amount is concatenated into the SQL through CommaToPoint, while cari_kod goes as
            ' a parameter; e.g. mYekun 150.5 turns islem_bakiye 1000 into 1150.5.
            cmdLocalTbl.CommandText = "UPDATE tbCari SET islem_bakiye = islem_bakiye + " & CommaToPoint(reader.Item("mYekun")) & " WHERE cari_kod=@cari_kod"
            cmdLocalTbl.Parameters.Clear()
            cmdLocalTbl.Parameters.Add(New SqlCeParameter("@cari_kod", reader.Item("cari_kod")))
            cmdLocalTbl.ExecuteNonQuery()
            cmdLocalTbl.Parameters.Clear()

            ' The balance is E minus F from fn_CariHesapDurum, with NULL read as 0 (E=500, F=200
            ' gives 300). It runs after the commit, so it includes the movement just posted.
            cmdServer.CommandText = "SELECT (ISNULL(E,0)-ISNULL(F,0)) AS Bakiye FROM dbo.fn_CariHesapDurum('0',0,@cari_kod,0,NULL,NULL,'',0)"
            cmdServer.Parameters.Clear()
            cmdServer.Parameters.Add(New SqlClient.SqlParameter("@cari_kod", reader.Item("cari_kod")))
            readerServer = cmdServer.ExecuteReader
            cmdServer.Parameters.Clear()
            readerServer.Read()

            cmdLocalSub.CommandText = "UPDATE tbCari SET cari_bakiye=" & CommaToPoint(readerServer.Item("Bakiye")) & " WHERE cari_kod=@cari_kod"
            cmdLocalSub.Parameters.Clear()
            cmdLocalSub.Parameters.Add(New SqlCeParameter("@cari_kod", reader.Item("cari_kod")))
            cmdLocalSub.ExecuteNonQuery()
            cmdLocalSub.Parameters.Clear()

            ' An open SqlDataReader blocks other commands on the same connection unless MARS is
            ' enabled, so it must be closed before the next header's BEGIN TRANSACTION.
            If readerServer.IsClosed = False Then readerServer.Close()
            ' Jumps over the L0 block, which sits inside the loop body only so that its label can
            ' be reached.
            GoTo NextHeader
' L0 is the cleanup for a failed header: it closes readers, disposes commands, rolls back, closes
' the server connection and exits.
L0:
            SendNakitTahsilatToServer = False
            If readerServer IsNot Nothing AndAlso readerServer.IsClosed = False Then readerServer.Close()
            If readerSub IsNot Nothing AndAlso readerSub.IsClosed = False Then readerSub.Close()
            reader.Close()
            reader.Dispose()
            cmdLocalTbl.Dispose()
            cmdLocal.Dispose()
            cmdLocalSub.Dispose()
            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
                cmdServer.ExecuteNonQuery()
            End If
            StopDBConn()
            Exit Function
NextHeader:

        End While
        reader.Close()
        reader.Dispose()
        cmdLocalTbl.Dispose()
        StopDBConn()
        Return True
L1:
        SendNakitTahsilatToServer = False
        MsgBox("SendSalesToServer:Hata oluştu!" & vbCrLf & _
        "Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Turns each tbKasaMasraf header with its tbKasaMasrafSub lines into one server document of
    ''' type 37. Each line is posted through insertCariHareket_3 against the header's cari_kod_kasa,
    ''' and all lines share SEvrakNo and nFisNO.
    ''' </summary>
    Public Function SendKasaMasrafToServer() As Boolean
        On Error GoTo L1
        Dim cmdLocal As New SqlCeCommand
        Dim cmdLocalSub As New SqlCeCommand
        Dim cmdLocalTbl As SqlCeCommand
        Dim cmdServer As SqlClient.SqlCommand
        Dim reader, readerSub As SqlCeDataReader
        Dim nFisNO, nEvrakSno, nID, nStokCount, nVergiNo, nEvrakTip As Long
        Dim SEvrakNo As String = ""
        SendKasaMasrafToServer = False
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veritabanı bağlantısı yok!")
            Return False
        End If
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Return False
        End If
        cmdServer = New SqlClient.SqlCommand
        cmdServer.Connection = dbConn
        cmdLocal.Connection = dbConnCE
        cmdLocalSub.Connection = dbConnCE
        cmdLocalTbl = New SqlCeCommand
        cmdLocalTbl.Connection = dbConnCE
        cmdLocal.CommandText = "SELECT * FROM tbKasaMasraf WHERE bTransfer = 0"
        reader = cmdLocal.ExecuteReader
        While reader.Read

            On Error GoTo L0
            cmdServer.CommandText = "BEGIN TRANSACTION"
            cmdServer.ExecuteNonQuery()

            cmdLocalSub.CommandText = "SELECT * FROM tbKasaMasrafSub WHERE nKasaMasrafID=" & reader.Item("nKasaMasrafID")
            readerSub = cmdLocalSub.ExecuteReader

            ' nID is the 0-based line number within the document, so three sub rows are sent as 0,
            ' 1 and 2.
            nID = 0
            nEvrakTip = 37
            nStokCount = 0
            nVergiNo = 0
            ' SEvrakNo is cleared for every header so that no series value carries over from the
            ' previous document.
            SEvrakNo = ""

            nFisNO = GetNTEvrakSiraNo(SEvrakNo, nEvrakTip)

            ' A header with no sub rows posts nothing but is still committed and flagged as
            ' transferred.
            While readerSub.Read
                nEvrakSno = insertCariHareket_3(dbConn, reader.Item("cari_kod_kasa"), reader.Item("dtTarih"), SEvrakNo, nFisNO, nID, 1, 0, 0, nEvrakTip, _
                                           readerSub.Item("mYekun"), readerSub.Item("sth_aciklama"), readerSub.Item("shiz_kod"))
                nID = nID + 1
            End While
            readerSub.Close()

            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 COMMIT TRANSACTION"
                cmdServer.ExecuteNonQuery()
            End If

            cmdLocalTbl.CommandText = "UPDATE tbKasaMasraf SET bTransfer=1 WHERE nKasaMasrafID=" & reader.Item("nKasaMasrafID")
            cmdLocalTbl.ExecuteNonQuery()
            GoTo NextHeader
L0:
            SendKasaMasrafToServer = False
            If readerSub IsNot Nothing AndAlso readerSub.IsClosed = False Then readerSub.Close()
            reader.Close()
            reader.Dispose()
            cmdLocalTbl.Dispose()
            cmdLocal.Dispose()
            cmdLocalSub.Dispose()
            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
                cmdServer.ExecuteNonQuery()
            End If
            StopDBConn()
            Exit Function
NextHeader:
        End While
        reader.Close()
        reader.Dispose()
        cmdLocalTbl.Dispose()
        StopDBConn()
        Return True
L1:
        SendKasaMasrafToServer = False
        MsgBox("SendKasaMasrafToServer:Hata oluştu!" & vbCrLf & _
        "Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Sends orders line by line and spreads the footer discount over the lines. Unlike the other
    ''' functions, it requires dbConn to be open already and does not close it on any path.
    ''' </summary>
    Public Function SendSiparisToServer() As Boolean
        On Error GoTo L1
        Dim cmdLocal As New SqlCeCommand
        Dim cmdLocalSub As New SqlCeCommand
        Dim cmdLocalTbl As SqlCeCommand
        Dim cmdServer As SqlClient.SqlCommand
        Dim reader, readerSub As SqlCeDataReader
        Dim nEvrakSno, nID, nID2, nSiraNo As Long
        Dim Db_Mk As Double
        Dim first_header As Boolean = False
        Dim Db_Belge_V_Order As Double = 0
        Dim first_records As Boolean
        Dim BelgeUp As Double
        Dim DipIndirimPay As Double
        Dim DipIndirimRate As Double
        Dim nAraToplam As Double
        Dim nIndirim As Double
        Dim nBrut As Double
        Dim ClearTables As Boolean
        SendSiparisToServer = False
        first_header = False
        BelgeUp = 0

        ClearTables = True
        first_records = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veritabanı bağlantısı yok!")
            Return False
        End If
        If dbConn.State = ConnectionState.Closed Then
            MsgBox("Uzak sunucu bağlantısı yok!")
            Return False
        End If
        cmdServer = New SqlClient.SqlCommand
        cmdServer.Connection = dbConn
        cmdLocal.Connection = dbConnCE
        cmdLocalSub.Connection = dbConnCE
        cmdLocalTbl = New SqlCeCommand
        cmdLocalTbl.Connection = dbConnCE
        cmdLocal.CommandText = "SELECT * FROM tbSiparis WHERE bTransfer = 0"
        reader = cmdLocal.ExecuteReader
        While reader.Read
            first_header = False
            On Error GoTo L0
            cmdServer.CommandText = "BEGIN TRANSACTION"
            cmdServer.ExecuteNonQuery()
            nIndirim = reader.Item("mIndirim")
            ' nIndirim is the order's footer discount; each line's share is computed from it
            ' below.
            nAraToplam = reader.Item("mAraToplam")

            cmdLocalSub.CommandText = "SELECT * FROM tbSiparisSub WHERE nSiparisID=" & reader.Item("nSiparisID")
            readerSub = cmdLocalSub.ExecuteReader
            nID2 = 0
            ' nSiraNo is fetched once per order from its series and type and is shared by all
            ' lines; nID2 numbers the lines from 0.
            nSiraNo = GetEvrakSiraNo(reader.Item("sEvrakNoSeri"), reader.Item("nEvrakTip"), "sip")
            While readerSub.Read

                DipIndirimPay = 0
                DipIndirimRate = 0

                If reader.Item("mAraToplam") <> 0 Then
                    Db_Mk = readerSub.Item("mVergiYuzde")

                    nBrut = Math.Round(CDbl(readerSub.Item("mMiktar") * readerSub.Item("mFiyat")), 2) 'SİPARİS NOKTADAN KAYNAKLI EKLEDİK

                    DipIndirimPay = (nIndirim * nBrut) / reader.Item("mAraToplam")
                    DipIndirimRate = Math.Round(((Math.Round(nBrut - DipIndirimPay, 2) * Db_Mk) / 100), 2)

                End If


                nEvrakSno = insertSiparis(dbConn, reader.Item("sCariKod"), reader.Item("dtTarih"), reader.Item("sEvrakNoSeri"), _
                                            nSiraNo, nID2, reader.Item("nTip"), reader.Item("nCinsi"), reader.Item("nEvrakTip"), _
                                            "", readerSub.Item("sStokKod"), readerSub.Item("mMiktar"), readerSub.Item("mFiyat"), _
                                            DipIndirimPay, readerSub.Item("nVergiNo"), DipIndirimRate, reader.Item("depono1"), _
                                            reader.Item("sCariSrmMerkezi"), readerSub.Item("sStokSrmMerkezi"))
                ' nID keeps the value that insertSiparis returned for the order's first line.
                If first_header = False Then
                    nID = nEvrakSno
                    first_header = True
                End If
                nID2 = nID2 + 1
            End While
            readerSub.Close()

            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 COMMIT TRANSACTION"
                cmdServer.ExecuteNonQuery()
            End If
            cmdLocalTbl.CommandText = "UPDATE tbSiparis SET bTransfer=1 WHERE nSiparisID=" & reader.Item("nSiparisID")
            cmdLocalTbl.ExecuteNonQuery()
            GoTo NextHeader
L0:
            SendSiparisToServer = False
            If readerSub IsNot Nothing AndAlso readerSub.IsClosed = False Then readerSub.Close()
            reader.Close()
            reader.Dispose()
            cmdLocalTbl.Dispose()
            cmdLocal.Dispose()
            cmdLocalSub.Dispose()
            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
                cmdServer.ExecuteNonQuery()
            End If
            ' This exit leaves dbConn open, matching the start of the function, which never opened
            ' it.
            Exit Function
NextHeader:
        End While
        reader.Close()
        reader.Dispose()
        cmdLocalTbl.Dispose()
        Return True
L1:
        SendSiparisToServer = False
        MsgBox("SendSiparisToServer:Hata oluştu!" & vbCrLf & _
        "Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Sends each tbAmbar slip as stock movements with fixed type arguments 2, 6, 0, 2, using the
    ''' header's nGirisDep_No and nCikisDep_No as the entry and exit warehouses.
    ''' </summary>
    Public Function SendAmbarFisiToServer() As Boolean
        On Error GoTo L1
        Dim cmdLocal As New SqlCeCommand
        Dim cmdLocalSub As New SqlCeCommand
        Dim cmdLocalTbl As SqlCeCommand
        Dim cmdServer As SqlClient.SqlCommand
        Dim reader, readerSub As SqlCeDataReader
        Dim nFisNO, nEvrakSno, nID As Long
        Dim Db_Stk_Q As Double
        Dim SEvrakNo As String = ""
        SendAmbarFisiToServer = False
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veritabanı bağlantısı yok!")
            Return False
        End If
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Return False
        End If
        cmdServer = New SqlClient.SqlCommand
        cmdServer.Connection = dbConn
        cmdLocal.Connection = dbConnCE
        cmdLocalSub.Connection = dbConnCE
        cmdLocalTbl = New SqlCeCommand
        cmdLocalTbl.Connection = dbConnCE
        cmdLocal.CommandText = "SELECT * FROM tbAmbar WHERE bTransfer = 0"
        reader = cmdLocal.ExecuteReader
        While reader.Read
            On Error GoTo L0
            cmdServer.CommandText = "BEGIN TRANSACTION"
            cmdServer.ExecuteNonQuery()
            ' One slip number is taken per header and shared by all of its lines.
            nFisNO = GetEvrakSiraNo(SEvrakNo, 2, 6, 0, 2)
            cmdLocalSub.CommandText = "SELECT * FROM tbAmbarSub WHERE nAmbarID=" & reader.Item("nAmbarID")
            readerSub = cmdLocalSub.ExecuteReader
            nID = 0
            While readerSub.Read
                ' Converts the quantity with sth_katsayi: a factor of zero or below multiplies by
                ' its absolute value, and a positive factor divides. Example: miktar 24 with
                ' katsayi 12 gives 2, and with −12 gives 288. A factor of 0 takes the multiply
                ' branch and yields 0, so no division by zero occurs.
                If CDbl(readerSub.Item("sth_katsayi")) <= 0 Then
                    Db_Stk_Q = CDbl(readerSub.Item("sth_miktar")) * Math.Abs(CDbl(readerSub.Item("sth_katsayi")))
                Else
                    Db_Stk_Q = CDbl(readerSub.Item("sth_miktar")) / Math.Abs(CDbl(readerSub.Item("sth_katsayi")))
                End If
                ' The amount passed is round(sth_fiyat × sth_miktar, 2) on the unconverted
                ' quantity, e.g. 2.5 × 24 = 60, while Db_Stk_Q carries the converted quantity.
                nEvrakSno = InsertStokHareket(dbConn, reader.Item("dtTarih"), SEvrakNo, nFisNO, nID, 2, 6, 0, 2, readerSub.Item("sth_stok_kod"), Db_Stk_Q, readerSub.Item("sth_birim_pntr"), "", "", _
                                                          0, Math.Round(CDbl(readerSub.Item("sth_fiyat")) * CDbl(readerSub.Item("sth_miktar")), 2), _
                                                          0, reader.Item("nGirisDep_No"), reader.Item("nCikisDep_No"), readerSub.Item("sayi"), "", 0, 0, 0, _
                                                          0, 0, 0, readerSub.Item("nVergiNo"), 0)
                nID = nID + 1
            End While
            readerSub.Close()

            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 COMMIT TRANSACTION"
                cmdServer.ExecuteNonQuery()
            End If
            cmdLocalTbl.CommandText = "UPDATE tbAmbar SET bTransfer=1 WHERE nAmbarID=" & reader.Item("nAmbarID")
            cmdLocalTbl.ExecuteNonQuery()
            GoTo NextHeader
L0:
            SendAmbarFisiToServer = False
            If readerSub IsNot Nothing AndAlso readerSub.IsClosed = False Then readerSub.Close()
            reader.Close()
            reader.Dispose()
            cmdLocalTbl.Dispose()
            cmdLocal.Dispose()
            cmdLocalSub.Dispose()
            If cmdServer.Connection.State = ConnectionState.Open Then
                cmdServer.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
                cmdServer.ExecuteNonQuery()
            End If
            StopDBConn()
            Exit Function
NextHeader:
        End While

        ' This success path also disposes cmdLocal and cmdLocalSub, which the other functions
        ' dispose only on their L0 path.
        reader.Close()
        reader.Dispose()
        cmdLocalTbl.Dispose()
        cmdLocal.Dispose()
        cmdLocalSub.Dispose()
        StopDBConn()
        Return True
L1:
        SendAmbarFisiToServer = False
        MsgBox("SendAmbarFisiToServer:Hata oluştu!" & vbCrLf & _
        "Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Module
