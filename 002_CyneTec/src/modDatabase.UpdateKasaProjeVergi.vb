' Copies reference tables (kasa, masraf/hisemri and proje rows) from the remote SQL Server
' connection dbConn into matching SQL Server CE tables on dbConnCE. It also rebuilds the local
' tbVergi tax table from two server functions, and recalculates one customer's pending balance
' from local documents not yet transferred. The three copy functions share one pattern: read the
' newest local lastup date, fetch server rows dated at or after it, then delete each matching
' local row and insert the fresh copy. When the local table has no date, they clear it and copy
' everything. Update_VergiTablosu opens dbConn itself when needed and closes it only if it opened
' it, while the copy functions return False when either connection is not already open.
Partial Module modDatabase

    '================================================================================================================
    'BUTUN KASA BILGILERINI UZAK SUNUCUDAN CIHAZA AKTARIR
    '================================================================================================================
    Public Function Update_Kasalar() As Boolean
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim qSTR As String = ""
        Dim dtLastUpdateCE As Date
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        ' bResult stays False on every failure path; the success path returns True directly
        ' instead of setting it.
        Dim bResult As Boolean = False

        ' Any runtime error below jumps to ExceptionHandler, which shows a message box and returns
        ' False.
        On Error GoTo ExceptionHandler

        ' Both connections must already be open; this function does not open them and returns
        ' False without any message if either is closed.
        If dbConn.State <> ConnectionState.Open Then Return bResult
        If dbConnCE.State <> ConnectionState.Open Then Return bResult

        'update en son kayit tarihini sorgula
        With New SqlServerCe.SqlCeCommand
            .Connection = dbConnCE
            qSTR = ""
            ' MAX over an empty tbKasa yields one row holding NULL, so an empty local table leaves
            ' qSTR empty and selects the full-copy path below.
            .CommandText = "SELECT MAX(kas_lastup_date) as dtLastUpdate FROM tbKasa"
            dbReaderCE = .ExecuteReader()
            If dbReaderCE.Read = True Then
                If dbReaderCE.Item("dtLastUpdate") IsNot DBNull.Value Then
                    dtLastUpdateCE = dbReaderCE.Item("dtLastUpdate")
                    ' The filter uses >= rather than >, so server rows stamped exactly at the
                    ' local maximum are fetched again. For example, with a local maximum of 10:00
                    ' a server row dated 10:00 comes back, and the per-row delete in the loop
                    ' keeps it from being stored twice.
                    qSTR = " AND (kas_lastup_date ) >=" & SQLDateTime(dtLastUpdateCE) & "  "
                End If
            End If
            dbReaderCE.Close()
            dbReaderCE.Dispose()
            .Dispose()
        End With

        dbCmd.Connection = dbConn
        ' kas_RECno>=0 gives the WHERE clause a fixed first condition so the optional qSTR text
        ' can be appended starting with AND.
        dbCmd.CommandText = "SELECT kas_RECno, kas_lastup_date, kas_tip, kas_kod, kas_isim         " & _
                                "FROM KASALAR WHERE  kas_RECno>=0  " & qSTR
        ' The server reader stays open for the whole loop, while deletes and inserts go through a
        ' separate CE command on the other connection.
        dbReader = dbCmd.ExecuteReader()

        Dim dbCmdInsCE As New SqlServerCe.SqlCeCommand
        dbCmdInsCE.Connection = dbConnCE

        With dbCmdInsCE
            ' With no incremental filter the local table is emptied first, so the full server set
            ' replaces it completely.
            If qSTR = "" Then
                dbCmdInsCE.CommandText = "DELETE FROM tbKasa"
                dbCmdInsCE.ExecuteNonQuery()
            End If

            Do While dbReader.Read()
                ' Here duplicates are matched on kas_RECno, so a server row whose RECno already
                ' exists locally overwrites that local row.
                If qSTR <> "" Then
                    'aynı kayıt varsa silinir
                    dbCmdInsCE.CommandText = "DELETE FROM tbKasa WHERE kas_RECno =" & dbReader.Item("kas_RECno")
                    dbCmdInsCE.ExecuteNonQuery()
                End If

                ' Values are concatenated into the SQL text: numeric fields go in unquoted and the
                ' date is formatted by SQLDateTime.
                .CommandText = "INSERT INTO tbKasa (kas_RECno, kas_lastup_date, kas_tip, kas_kod, kas_isim) VALUES ("
                .CommandText = .CommandText & dbReader.Item("kas_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReader.Item("kas_lastup_date")) & ","
                .CommandText = .CommandText & dbReader.Item("kas_tip") & ","
                ' Single quotes in kod and isim are turned into spaces so they cannot end the
                ' string literal early.
                .CommandText = .CommandText & "'" & Replace(dbReader.Item("kas_kod"), "'", " ") & "',"
                .CommandText = .CommandText & "'" & Replace(dbReader.Item("kas_isim"), "'", " ") & "')"

                .ExecuteNonQuery()
            Loop
            dbReader.Close()
            dbReader = Nothing

            .Dispose()
            dbCmdInsCE = Nothing

        End With

        ' Returning here keeps the handler code below from running on success.
        Return True

ExceptionHandler:
        bResult = False
        ' The reader may still be open if the error happened mid-loop; closing it frees dbConn for
        ' later commands.
        If Not dbReader Is Nothing Then dbReader.Close()
        MsgBox("Update_Kasalar: Kasalar yüklenemedi!" & vbNewLine & _
        "Hata:" + CStr(Err.Number) + "-" & Err.Description)
        Return bResult

    End Function

    '================================================================================================================
    'BUTUN HISEMRI BILGILERINI UZAK SUNUCUDAN CIHAZA AKTARIR
    '================================================================================================================
    Public Function Update_HisEmri() As Boolean
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim qSTR As String = ""
        Dim dtLastUpdateCE As Date
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Dim bResult As Boolean = False

        On Error GoTo ExceptionHandler

        If dbConn.State <> ConnectionState.Open Then Return bResult
        If dbConnCE.State <> ConnectionState.Open Then Return bResult

        'update en son kayit tarihini sorgula
        With New SqlServerCe.SqlCeCommand
            .Connection = dbConnCE
            qSTR = ""
            .CommandText = "SELECT MAX(his_lastup_date) as dtLastUpdate FROM tbHisemri"
            dbReaderCE = .ExecuteReader()
            If dbReaderCE.Read = True Then
                If dbReaderCE.Item("dtLastUpdate") IsNot DBNull.Value Then
                    dtLastUpdateCE = dbReaderCE.Item("dtLastUpdate")
                    ' Same >= incremental rule as in Update_Kasalar, applied to his_lastup_date.
                    qSTR = " AND (his_lastup_date ) >=" & SQLDateTime(dtLastUpdateCE) & "  "
                End If
            End If
            dbReaderCE.Close()
            dbReaderCE.Dispose()
            .Dispose()
        End With

        dbCmd.Connection = dbConn
        ' Rows come from the server table MASRAF_HESAPLARI even though the local target is
        ' tbHisemri.
        dbCmd.CommandText = "SELECT his_RECno, his_lastup_date, his_kod, his_isim         " & _
                                "FROM MASRAF_HESAPLARI WHERE  (his_RECno>=0)" & qSTR
        dbReader = dbCmd.ExecuteReader()

        Dim dbCmdInsCE As New SqlServerCe.SqlCeCommand
        dbCmdInsCE.Connection = dbConnCE

        With dbCmdInsCE
            If qSTR = "" Then
                dbCmdInsCE.CommandText = "DELETE FROM tbHisemri"
                dbCmdInsCE.ExecuteNonQuery()
            End If

            Do While dbReader.Read()
                ' Duplicates are matched by his_kod rather than by RECno, so a code that reappears
                ' under a different his_RECno still replaces the old local row.
                If qSTR <> "" Then
                    'aynı kayıt varsa silinir
                    dbCmdInsCE.CommandText = "DELETE FROM tbHisemri WHERE his_kod = '" & Replace(dbReader.Item("his_kod").ToString(), "'", "''") & "'"
                    dbCmdInsCE.ExecuteNonQuery()
                End If

                .CommandText = "INSERT INTO tbHisemri (his_RECno, his_lastup_date, his_kod, his_isim) VALUES ("
                .CommandText = .CommandText & dbReader.Item("his_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReader.Item("his_lastup_date")) & ","
                ' his_kod has its quotes doubled, so the stored code keeps its exact text and
                ' matches the delete condition above, while his_isim only has quotes replaced by
                ' spaces.
                .CommandText = .CommandText & "'" & Replace(dbReader.Item("his_kod").ToString(), "'", "''") & "',"
                .CommandText = .CommandText & "'" & Replace(dbReader.Item("his_isim"), "'", " ") & "')"

                .ExecuteNonQuery()
            Loop
            dbReader.Close()
            dbReader = Nothing

            .Dispose()
            dbCmdInsCE = Nothing

        End With

        Return True

ExceptionHandler:
        bResult = False
        If Not dbReader Is Nothing Then dbReader.Close()
        MsgBox("Update_Hisemri: Masraf kodları yüklenemedi!" & vbNewLine & _
        "Hata:" + CStr(Err.Number) + "-" & Err.Description)
        Return bResult

    End Function


    '================================================================================================================
    'BUTUN Proje BILGILERINI UZAK SUNUCUDAN CIHAZA AKTARIR
    '================================================================================================================
    Public Function Update_Proje() As Boolean
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim qSTR As String = ""
        Dim dtLastUpdateCE As Date
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Dim bResult As Boolean = False

        On Error GoTo ExceptionHandler

        If dbConn.State <> ConnectionState.Open Then Return bResult
        If dbConnCE.State <> ConnectionState.Open Then Return bResult

        'update en son kayit tarihini sorgula
        With New SqlServerCe.SqlCeCommand
            .Connection = dbConnCE
            qSTR = ""
            .CommandText = "SELECT MAX(pro_lastup_date) as dtLastUpdate FROM tbProje"
            dbReaderCE = .ExecuteReader()
            If dbReaderCE.Read = True Then
                If dbReaderCE.Item("dtLastUpdate") IsNot DBNull.Value Then
                    dtLastUpdateCE = dbReaderCE.Item("dtLastUpdate")
                    qSTR = " AND (pro_lastup_date ) >=" & SQLDateTime(dtLastUpdateCE) & "  "
                End If
            End If
            dbReaderCE.Close()
            dbReaderCE.Dispose()
            .Dispose()
        End With

        dbCmd.Connection = dbConn
        ' pro_RECno is used only in the filter and is neither selected nor copied, so local
        ' tbProje rows are identified by pro_kodu alone.
        dbCmd.CommandText = "SELECT  pro_lastup_date, pro_kodu, pro_adi" & _
                                " FROM PROJELER WHERE pro_RECno>=0  " & qSTR
        dbReader = dbCmd.ExecuteReader()

        Dim dbCmdInsCE As New SqlServerCe.SqlCeCommand
        dbCmdInsCE.Connection = dbConnCE

        With dbCmdInsCE
            If qSTR = "" Then
                dbCmdInsCE.CommandText = "DELETE FROM tbProje"
                dbCmdInsCE.ExecuteNonQuery()
            End If

            Do While dbReader.Read()
                ' As in Update_HisEmri, the existing local row is found by its code with quotes
                ' doubled.
                If qSTR <> "" Then
                    'aynı kayıt varsa silinir
                    dbCmdInsCE.CommandText = "DELETE FROM tbProje WHERE pro_kodu = '" & Replace(dbReader.Item("pro_kodu").ToString(), "'", "''") & "'"
                    dbCmdInsCE.ExecuteNonQuery()
                End If

                .CommandText = "INSERT INTO tbProje (pro_lastup_date, pro_kodu, pro_adi) VALUES ("
                .CommandText = .CommandText & SQLDateTime(dbReader.Item("pro_lastup_date")) & ","
                .CommandText = .CommandText & "'" & Replace(dbReader.Item("pro_kodu").ToString(), "'", "''") & "',"
                .CommandText = .CommandText & "'" & Replace(dbReader.Item("pro_adi"), "'", " ") & "')"

                .ExecuteNonQuery()
            Loop
            dbReader.Close()
            dbReader = Nothing

            .Dispose()
            dbCmdInsCE = Nothing

        End With

        Return True

ExceptionHandler:
        bResult = False
        If Not dbReader Is Nothing Then dbReader.Close()
        MsgBox("Update_Proje: Tamir Kodları Tablosu yüklenemedi!" & vbNewLine & _
        "Hata:" + CStr(Err.Number) + "-" & Err.Description)
        Return bResult

    End Function

    '================================================================================================================
    'ISLEM BAKIYESI TRANSFER EDILMEMIS BELGE TUTARIYLA GUNCELLENIR
    '================================================================================================================
    Public Sub Update_IslemBakiye(ByVal cari_kod As String)

        ' Sums the open amount for one customer from local rows with bTransfer=0 in tbSatis,
        ' tbNakitTahsilat and tbCekSenet, then writes it to tbCari.islem_bakiye; nothing is
        ' returned, and errors only show a message.
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Dim result As Double = 0.0
        Dim sFlag As String

        On Error GoTo ExceptionHandler

        dbCmdCE.Connection = dbConnCE
        ' The trimmed code is bound once and reused by all three SELECTs; LIKE with no wildcard in
        ' the value matches like equality.
        dbCmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_kod", Trim(cari_kod)))
        dbCmdCE.CommandText = "SELECT * FROM tbSatis" & _
                                " WHERE bTransfer=0 AND cari_kod Like @cari_kod"
        dbReaderCE = dbCmdCE.ExecuteReader()


        Do While dbReaderCE.Read

            'hesaplama bu yonde yapiliyor (alis/satis/irsaliye to fatura(normal iade dahil) alacak, iade hareketleri borc (normal iade haric)
            sFlag = "0"
            ' sFlag is reset to "0" for each row and the checks can only set it. Rows with tip 1,
            ' evraktip 4 and normal_iade 0 add, whatever cins (0 or 1) is.
            If (dbReaderCE!sth_tip = 1) And (dbReaderCE!sth_cins = 0) And (dbReaderCE!sth_normal_iade = 0) And (dbReaderCE!sth_evraktip = 4) Then sFlag = "+"
            If (dbReaderCE!sth_tip = 1) And (dbReaderCE!sth_cins = 1) And (dbReaderCE!sth_normal_iade = 0) And (dbReaderCE!sth_evraktip = 4) Then sFlag = "+"

            ' The four checks from here down all require sth_tip 0 and evraktip 3, and together
            ' they cover cins 0 or 1 with normal_iade 0 or 1. Every such row subtracts, and any
            ' other combination stays "0" and is ignored.
            If (dbReaderCE!sth_tip = 0) And (dbReaderCE!sth_cins = 0) And (dbReaderCE!sth_normal_iade = 1) And (dbReaderCE!sth_evraktip = 3) Then sFlag = "-"
            If (dbReaderCE!sth_tip = 0) And (dbReaderCE!sth_cins = 1) And (dbReaderCE!sth_normal_iade = 1) And (dbReaderCE!sth_evraktip = 3) Then sFlag = "-"

            If (dbReaderCE!sth_tip = 0) And (dbReaderCE!sth_cins = 0) And (dbReaderCE!sth_normal_iade = 0) And (dbReaderCE!sth_evraktip = 3) Then sFlag = "-"
            If (dbReaderCE!sth_tip = 0) And (dbReaderCE!sth_cins = 1) And (dbReaderCE!sth_normal_iade = 0) And (dbReaderCE!sth_evraktip = 3) Then sFlag = "-"


            ' Worked example: a tip 1 / evraktip 4 row of 100 and a tip 0 / evraktip 3 row of 40
            ' give 60. A further untransferred cash collection of 30 below brings it to 30.
            If sFlag = "+" Then result = result + dbReaderCE.Item("mYekun")
            If sFlag = "-" Then result = result - dbReaderCE.Item("mYekun")
            If sFlag = "0" Then
            End If

        Loop
        dbReaderCE.Close()
        dbReaderCE.Dispose()

        dbCmdCE.CommandText = "SELECT * FROM tbNakitTahsilat" & _
                                " WHERE bTransfer=0 AND cari_kod Like @cari_kod"
        dbReaderCE = dbCmdCE.ExecuteReader()

        Do While dbReaderCE.Read
            ' Every untransferred cash collection for the customer is subtracted in full, using
            ' mYekun.
            result = result - dbReaderCE.Item("mYekun")
        Loop
        dbReaderCE.Close()
        dbReaderCE.Dispose()


        dbCmdCE.CommandText = "SELECT * FROM tbCekSenet" & _
                                " WHERE bTransfer=0 AND cari_kod Like @cari_kod"
        dbReaderCE = dbCmdCE.ExecuteReader()

        Do While dbReaderCE.Read
            ' Cheque/note rows subtract mAraToplam rather than mYekun.
            result = result - dbReaderCE.Item("mAraToplam")
        Loop
        dbReaderCE.Close()
        dbReaderCE.Dispose()


        ' The UPDATE matches the code as passed in, untrimmed, with Nothing turned into an empty
        ' string, whereas the three SELECTs used the trimmed code.
        dbCmdCE.Parameters("@cari_kod").Value = If(cari_kod, "")
        ' The total is put into the SQL text through CommaToPoint instead of being bound as a
        ' parameter.
        dbCmdCE.CommandText = "UPDATE tbCari SET islem_bakiye=" & CommaToPoint(result) & _
                                " WHERE cari_kod Like @cari_kod"
        dbCmdCE.ExecuteNonQuery()

        dbCmdCE.Dispose()
        Exit Sub

ExceptionHandler:
        ' tbCari is left unchanged when the failure happens before the UPDATE runs.
        MsgBox("Hata:" + CStr(Err.Number) + "-" & Err.Description)
        Exit Sub

    End Sub

    '================================================================================================================
    'VERGI TABLOSU UZAK SUNUCUDAN CIHAZA AKTARIR
    '================================================================================================================
    Public Function Update_VergiTablosu() As Boolean

        On Error GoTo ExceptionHandler

        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbInsCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim i As Long
        Dim bResult As Boolean = False, bExistTable As Boolean = False, bConnFlag As Boolean = False

        'vergi tablosu
        dbCmdCE.Connection = dbConnCE
        ' Table existence is read from INFORMATION_SCHEMA.TABLES. This runs before the connection
        ' checks below, so dbConnCE must already be open at this point.
        dbCmdCE.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbVergi'"
        If IfDBNull(dbCmdCE.ExecuteScalar(), 0) > 0 Then bExistTable = True
        dbCmdCE.Dispose()

        If bExistTable = False Then
            dbCmdCE = New SqlServerCe.SqlCeCommand
            dbCmdCE.Connection = dbConnCE
            ' vergino is the primary key, so reinserting numbers needs the table emptied first,
            ' which the DELETE below does.
            dbCmdCE.CommandText = "CREATE TABLE tbVergi (vergino INT PRIMARY KEY, yuzde float, aciklama nVARCHAR(50) )"
            dbCmdCE.ExecuteNonQuery()
            dbCmdCE.Dispose()
        End If


        With dbInsCmdCE
            If dbConnCE.State <> ConnectionState.Open Then Return bResult
            If dbConn.State <> ConnectionState.Open Then
                ' bConnFlag records that this function opened dbConn. Only then is StopDBConn
                ' called, at the end or in the handler, so a connection opened by the caller stays
                ' open.
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Return bResult
                Else
                    bConnFlag = True
                End If
            End If

            .Connection = dbConnCE
            dbCmd.Connection = dbConn

            ' All tax rows are removed before the server is queried, so an error partway through
            ' leaves only the rows inserted so far.
            .CommandText = "DELETE FROM tbVergi"
            .ExecuteNonQuery()

            'vergi tablosu
            For i = 1 To 10
                ' Tax numbers 1 to 10 are probed one at a time by calling dbo.fn_VergiYuzde and
                ' dbo.fn_VergiIsim on the server with @no set to the loop counter.
                dbCmd.CommandText = "declare @no INT select @no=" & i & " select dbo.fn_VergiYuzde(@no) as yuzde, dbo.fn_VergiIsim(@no) as sAciklama"
                dbReader = dbCmd.ExecuteReader()
                If dbReader.Read Then
                    ' The first number with an empty or NULL name ends the loop. For example, if 1
                    ' to 4 have names and 5 has none, only rows 1–4 are inserted and 6–10 are
                    ' never queried.
                    If IfDBNull(dbReader.Item("sAciklama"), "") = "" Then
                        dbReader.Close()
                        Exit For
                    End If

                    ' A NULL yuzde goes in as 0 and passes through CommaToPoint, and quotes in the
                    ' name become spaces.
                    .CommandText = "INSERT INTO tbVergi (vergino,yuzde,aciklama) VALUES(" & CStr(i) & "," & _
                                             CommaToPoint(IfDBNull(dbReader.Item("yuzde"), 0)) & ",'" & _
                                             Replace(IfDBNull(dbReader.Item("sAciklama"), ""), "'", " ") & "')"
                    .ExecuteNonQuery()

                End If
                dbReader.Close()
            Next

            .Dispose()
        End With

        ' Success returns True whether or not any tax rows were inserted.
        If bConnFlag = True Then StopDBConn()
        Return True


ExceptionHandler:
        ' dbReader is still Nothing if the error came before the first ExecuteReader, hence the
        ' check.
        If Not dbReader Is Nothing Then dbReader.Close()
        If bConnFlag = True Then StopDBConn()
        bResult = False
        MsgBox("Update_VergiTablosu: Vergi Tablosu yüklenemedi!" & vbNewLine & _
        "Hata:" + CStr(Err.Number) + "-" & Err.Description)
        Return bResult

    End Function


End Module
