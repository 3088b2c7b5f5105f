' Keeps the local SQL Server Compact database the program works from: it builds the file and its
' settings table, reads and writes settings, and copies account data down from the SQL Server
' connection. Settings live in tbVariants as trimmed key–value strings. SaveSetting and GetSetting
' reach them over the shared dbConnCE connection, and SetProperty turns a key and value back into
' the matching program variable. SaveSetting and GetSetting need dbConnCE open and tbVariants
' present, which CreateLocalDatabase provides for a new file. The three Update_ functions copy
' server rows read over dbConn into tbCari, tbCariAdres and tbCariYetkili, either in full or only
' the rows changed since the newest local timestamp.
Partial Module modDatabase

    ''' <summary>
    ''' Maps a delivery-term enum value to a three-letter code spelled like its member name, e.g.
    ''' SiparisTeslimSekli.FOB gives "FOB". A value with no Case here falls off the end and returns
    ''' Nothing.
    ''' </summary>
    Public Function GetSiparisTeslimSekli(ByVal sts As SiparisTeslimSekli) As String
        Select Case sts
            Case SiparisTeslimSekli.CFR
                Return "CFR"
            Case SiparisTeslimSekli.CIF
                Return "CIF"
            Case SiparisTeslimSekli.CIP
                Return "CIP"
            Case SiparisTeslimSekli.CPT
                Return "CPT"
            Case SiparisTeslimSekli.DAF
                Return "DAF"
            Case SiparisTeslimSekli.DDP
                Return "DDP"
            Case SiparisTeslimSekli.DDU
                Return "DDU"
            Case SiparisTeslimSekli.DES
                Return "DES"
            Case SiparisTeslimSekli.EXW
                Return "EXW"
            Case SiparisTeslimSekli.FAS
                Return "FAS"
            Case SiparisTeslimSekli.FCA
                Return "FCA"
            Case SiparisTeslimSekli.FOB
                Return "FOB"
            Case SiparisTeslimSekli.FOT
                Return "FOT"
        End Select
    End Function

    ''' <summary>
    ''' Both parameters are untyped Object, so the value comes back unchanged, in its own type, when
    ''' IsNumeric accepts it, and Response comes back otherwise: IfNum("abc") gives 0 and
    ''' IfNum("abc", -1) gives -1. IsNumeric follows the current culture's number format.
    ''' </summary>
    Public Function IfNum(ByVal sValue, Optional ByVal Response = 0)
        If IsNumeric(sValue) Then
            Return sValue
        Else
            Return Response
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the local database from nothing. Any existing file is deleted, so all local tables
    ''' and settings are lost. Returns True when every statement ran, or False after showing the
    ''' error.
    ''' </summary>
    Public Function CreateLocalDatabase() As Boolean
        On Error GoTo L1
        Dim dbc As SqlServerCe.SqlCeCommand
        Dim sConnection As String
        Dim eng As SqlServerCe.SqlCeEngine
        Dim bRet As Boolean = False
        ' The shared connection is closed first, and the loop pumps messages until its state reads
        ' Closed, so the delete below does not hit a file still held by the connection.
        If Not dbConnCE Is Nothing Then
            If dbConnCE.State = ConnectionState.Open Then
                dbConnCE.Close()
                Do While (dbConnCE.State <> ConnectionState.Closed)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If
        End If

        ' An error while deleting or creating the file jumps to L0, which skips the rest of the
        ' creation step and carries on to connecting.
        On Error GoTo L0
        If System.IO.File.Exists(sLocalDB) Then
            System.IO.File.Delete(sLocalDB)
        End If
        ' The new file is created with an empty password, and ConnectSQLCe is later given only the
        ' path.
        sConnection = "Data Source = " & sLocalDB & "; Password =;"
        eng = New SqlServerCe.SqlCeEngine(sConnection)
        eng.CreateDatabase()
        eng.Dispose()
L0:
        On Error GoTo 0

        ' Errors from building the command or connecting are ignored here. The global dbConnCE is
        ' replaced by the new connection, which SaveSetting and GetSetting use afterwards.
        On Error Resume Next
        dbc = New SqlServerCe.SqlCeCommand
        dbConnCE = modMain.ConnectSQLCe(sLocalDB)

        With dbc
            .Connection = dbConnCE
            On Error GoTo L1
            ' tbVariants is the key–value store behind SaveSetting, GetSetting and SetProperty.
            ' Variant is the primary key, so each setting name can appear only once.
            .CommandText = "CREATE TABLE tbVariants (Variant nVARCHAR(100) PRIMARY KEY, Value nVARCHAR(200))"
            .ExecuteNonQuery()
            ' Seed rows for the login, server, database, port and printer. SetProperty maps these
            ' keys to sDBUserName, sDBPassword, sServer, sDatabase, nDBPortNo, sPrinterPort and
            ' sPrinter. They are inserted directly because the table was just created empty.
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBUserName','pelletor')"
            .ExecuteNonQuery()
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBPassword','<DB_PASSWORD>')"
            .ExecuteNonQuery()
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBServerName','')"
            .ExecuteNonQuery()
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBDatabase','')"
            .ExecuteNonQuery()
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBPort','1433')"
            .ExecuteNonQuery()
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('PrinterPort','COM4')"
            .ExecuteNonQuery()
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('Printer','A')"
            .ExecuteNonQuery()
            ' Table keyed by vergino, so each number appears once.
            .CommandText = "CREATE TABLE tbVergi (vergino INT PRIMARY KEY, yuzde float, aciklama nVARCHAR(50) )"
            .ExecuteNonQuery()

            ' The remaining tables are built by the Create_ helpers while On Error GoTo L1 is
            ' still active, so an error that one of them raises back to here ends the function
            ' with False.
            Create_tbSENETLER()
            Create_tbKULLANICILAR()
            Create_STOKBAKIYE(True)
            Create_tbPrintDesigns(False)

            Create_tbDOVIZ_KURLARI()
            Create_tbFATURA_TAHSILAT_BAGLANTISI(True)

            ' Both values go through SaveSetting, which finds no row yet for these keys and
            ' inserts them.
            glb_Versiyon = "1.26"
            SaveSetting("glb_Versiyon", glb_Versiyon)
            SaveSetting("glb_AcceptLicense", glb_AcceptLicense)
        End With

        ' This Return keeps the success path from falling into the L1 error block.
        bRet = True
        Return bRet
L1:
        bRet = False
        MsgBox("CreateLocalDatabase! Hata oluştu!" & vbNewLine & Err.Number & ":" & Err.Description)
        Return bRet
    End Function

    ''' <summary>
    ''' Upsert into tbVariants: it counts the rows for the trimmed key, then inserts when there are
    ''' none and updates otherwise. Key and value are both trimmed, so "  A  " is stored as "A".
    ''' Returns True, or False after showing the error.
    ''' </summary>
    Public Function SaveSetting(ByVal sVariant As String, ByVal sValue As String) As Boolean
        On Error GoTo L0
        Dim dbc As SqlServerCe.SqlCeCommand, bRet As Boolean = False, bExist As Boolean
        Dim dbcSelect As New SqlServerCe.SqlCeCommand
        Dim dbr As SqlServerCe.SqlCeDataReader

        With dbcSelect
            .Connection = dbConnCE
            .CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbVariants WHERE Variant = @Variant"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Variant", Trim(sVariant)))
            dbr = .ExecuteReader()
        End With
        bExist = False
        ' COUNT(*) always returns one row, so the loop reads once and bExist becomes True when the
        ' key already exists.
        Do While (dbr.Read())
            If dbr.GetInt32(0) > 0 Then
                bExist = True
            End If
        Loop

        dbr.Close() : dbr.Dispose() : dbcSelect.Dispose()

        dbc = New SqlServerCe.SqlCeCommand
        With dbc
            .Connection = dbConnCE
            If Not bExist Then
                .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES(@Variant,@Value)"
            Else
                .CommandText = "UPDATE tbVariants SET Value=@Value  WHERE Variant=@Variant"
            End If
            ' The parameters are added after the statement text is chosen. Insert and update use
            ' the same two names, so one set serves both.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Variant", Trim(sVariant)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Value", Trim(sValue)))
            .ExecuteNonQuery()
            .Dispose()
        End With

        SaveSetting = True
        Exit Function
L0:
        bRet = False
        MsgBox("SaveSetting! Hata oluştu!" & vbNewLine & Err.Number & ":" & Err.Description)
        SaveSetting = bRet
    End Function

    ''' <summary>
    ''' Returns the trimmed stored value for the trimmed key, or sDafaultValue when no row matches.
    ''' On an error, such as a closed connection, a missing table or a NULL Value, the message box
    ''' shows and the default is still returned.
    ''' </summary>
    Public Function GetSetting(ByVal sVariant As String, Optional ByVal sDafaultValue As String = "") As String
        On Error GoTo L0
        Dim dbc As New SqlServerCe.SqlCeCommand, sRet As String = sDafaultValue
        Dim dbr As SqlServerCe.SqlCeDataReader

        With dbc
            .Connection = dbConnCE
            .CommandText = "SELECT Value FROM tbVariants WHERE Variant = @Variant"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Variant", Trim(sVariant)))
            dbr = .ExecuteReader()

            ' Variant is the primary key, so at most one row comes back; the loop keeps the last
            ' value read.
            Do While (dbr.Read())
                sRet = Trim(dbr.GetString(0))
            Loop

            dbr.Close() : dbr.Dispose() : .Dispose()
        End With

        GetSetting = sRet
        Exit Function
L0:
        MsgBox("GetSetting! Değişken okunamadı!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        GetSetting = sRet
    End Function

    ''' <summary>
    ''' The inverse of SaveSetting: sets the program variable the setting is saved from, converted
    ''' to the variable's type. The keys listed are saved under another name than their variable;
    ''' every other key is the name of its own global in modDefinitions or modMain (glb_*, kisit_*,
    ''' EvrakTuruShotrcutN, ...). A key with no such global (form settings read with GetSetting)
    ''' or a value that does not convert is skipped, and the variable keeps its value.
    ''' </summary>
    Public Sub SetProperty(ByVal sVariant As String, ByVal sValue As String)
        ' Each failing statement is skipped. A value such as "abc" for DBPort makes CLng throw,
        ' and nDBPortNo keeps its previous value.
        On Error Resume Next
        Dim f As System.Reflection.FieldInfo
        Select Case sVariant
            Case "DBServerName" : sServer = sValue
            ' Keys whose variable is numeric are converted with CLng or CInt; "1433" gives 1433.
            Case "DBPort" : nDBPortNo = CLng(sValue)
            Case "DBDatabase" : sDatabase = sValue
            Case "DBUserName" : sDBUserName = sValue
            Case "DBPassword" : sDBPassword = sValue
            Case "StartCariKod" : sStartCariKod = sValue
            Case "EndCariKod" : sEndCariKod = sValue
            Case "Printer" : sPrinter = sValue
            Case "PrinterPort" : sPrinterPort = sValue
            Case "PrinterBaudRate" : glb_PrinterBaudRate = CInt(sValue)
            Case "PrinterIP" : glb_PrinterIP = sValue
            Case "PrinterIPPortNo" : glb_PrinterIPPortNo = CInt(sValue)
            Case "PrinterIP2" : glb_PrinterIP2 = sValue
            Case "PrinterIPPortNo2" : glb_PrinterIPPortNo2 = CInt(sValue)
            Case "PrnUse" : glb_PrnUse = sValue
            Case "PrnEtiket" : glb_PrnEtiket = sValue
            Case "RptFatura" : glb_RptFatura = sValue
            Case "RptIrsaliye" : glb_RptIrsaliye = sValue
            Case "RptSiparis" : glb_RptSiparis = sValue
            Case "RptAmbarFisi" : glb_RptAmbarFisi = sValue
            Case "RptDepolarArasiSiparisFisi" : glb_RptDepolarArasiSiparisFisi = sValue
            Case "RptUretimFisi" : glb_RptUretimFisi = sValue
            Case "RptTahsilat" : glb_RptTahsilat = sValue
            Case "RptMasraf" : glb_RptMasraf = sValue
            Case "RptCariDokum" : glb_RptCariDokum = sValue
            Case "RptCariDokumTahsilat" : glb_RptCariDokumTahsilat = sValue
            Case "RptStokDokum" : glb_RptStokDokum = sValue
            Case "RptGunSonuDokum" : glb_RptGunSonu = sValue
            Case "RptGunSonuSatisDokum" : glb_RptGunSonuSatis = sValue
            Case "RptEtiket" : glb_RptEtiket = sValue
            Case "KapaliFaturaKasaSecimi" : glb_KapaliFaturaKasaSecimi = CInt(sValue)
            Case "TahsilatMakbuzuKasaSecimi" : glb_TahsilatMakbuzuKasaSecimi = CInt(sValue)
            ' Here the key differs from the variable's name, so the reflection lookup below would
            ' not find that variable.
            Case "glb_bDepStoktanFazlaSatamasin" : glb_bDepodakiStoktanFazlaSatamasin = CInt(sValue)
            Case Else
                ' The lookup uses the exact, case-sensitive field name on the two modules.
                ' GetField without binding flags sees only public fields, and module fields are
                ' shared, so SetValue gets Nothing as its target.
                f = GetType(modDefinitions).GetField(sVariant)
                If f Is Nothing Then f = GetType(modMain).GetField(sVariant)
                If f Is Nothing Then Exit Sub
                ' An enum is stored as its numeric value: "2" becomes the member whose underlying
                ' value is 2, through CLng and Enum.ToObject. A member name instead of a number
                ' fails CLng and is skipped.
                If f.FieldType.IsEnum Then
                    f.SetValue(Nothing, [Enum].ToObject(f.FieldType, CLng(sValue)))
                Else
                    ' Other types go through Convert.ChangeType with the current culture, e.g.
                    ' "True" to Boolean or "12" to Integer.
                    f.SetValue(Nothing, Convert.ChangeType(sValue, f.FieldType))
                End If
        End Select
    End Sub

    ''' <summary>True when the local database holds a table named sTableName.</summary>
    Public Function TableExists(ByVal sTableName As String) As Boolean
        ' There is no error handler, so a closed dbConnCE or a failed query throws to the caller.
        Dim sysCmd As New SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        With sysCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @name"
            .Parameters.AddWithValue("@name", sTableName)
            reader = .ExecuteReader
            ' Read returns True as soon as one matching row exists; the name comparison follows
            ' the database's collation.
            TableExists = reader.Read
            reader.Close()
            reader.Dispose()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Copies accounts from CARI_HESAPLAR on the server connection dbConn into the local tbCari.
    ''' Returns False without a message when either connection is not open, True after a finished
    ''' copy, and False after showing the error otherwise.
    ''' </summary>
    Public Function Update_Cari() As Boolean
        On Error GoTo L0
        Dim dbcSql As New SqlServerCe.SqlCeCommand, dbcSqlInsert As New SqlServerCe.SqlCeCommand
        Dim dbcSqlSelect As New SqlClient.SqlCommand()
        Dim dbrSql As SqlClient.SqlDataReader
        Dim dbrCE As SqlServerCe.SqlCeDataReader
        Dim dtLastUpdate As Date
        Dim sWhere As String = ""
        Dim bRet As Boolean = False
        If Not dbConn.State = ConnectionState.Open Then
            Return bRet
        End If
        If Not dbConnCE.State = ConnectionState.Open Then
            Return bRet
        End If
        With dbcSql
            .Connection = dbConnCE
            sWhere = ""
            ' The newest local update time decides the mode. MAX over an empty table is NULL, so
            ' sWhere stays empty and a full reload follows; otherwise only server rows stamped at
            ' or after that time are fetched.
            .CommandText = "SELECT MAX(cari_lastup_date) as dtLastUpdate FROM tbCari"
            dbrCE = .ExecuteReader()
            If dbrCE.Read Then
                If Not dbrCE("dtLastUpdate") Is DBNull.Value Then
                    dtLastUpdate = dbrCE("dtLastUpdate")
                    ' The comparison is >=, so rows stamped exactly at the local maximum T come
                    ' back again together with newer ones. The per-code delete below keeps them
                    ' from being stored twice.
                    sWhere = " AND (cari_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
                End If
            End If
            dbrCE.Close() : dbrCE.Dispose() : .Dispose()
        End With


        With dbcSqlSelect
            .Connection = dbConn
            ' The always-true cari_RECno>=0 lets sWhere, which starts with AND, be appended as it
            ' is.
            .CommandText = "SELECT     cari_RECno, cari_lastup_date, cari_kod, cari_unvan1, cari_unvan2, cari_tipi,cari_vdaire_adi,cari_vdaire_no,cari_doviz_cinsi, cari_satis_fk, cari_fatura_adres_no, cari_sevk_adres_no, cari_satis_isk_kod         FROM CARI_HESAPLAR WHERE  cari_RECno>=0 " & sWhere
            dbrSql = .ExecuteReader()
        End With

        With dbcSqlInsert
            .Connection = dbConnCE
            ' Full reload: all local accounts are removed once, before the copy.
            If sWhere = "" Then
                .CommandText = "DELETE FROM tbCari"
                .ExecuteNonQuery()
            End If
            Do While dbrSql.Read()
                ' Incremental mode: the local row for this account code is removed before the
                ' server's current version is inserted, so a changed account replaces its old row
                ' instead of adding a second one.
                If sWhere <> "" Then
                    .CommandText = "DELETE FROM tbCari WHERE cari_kod = @cari_kod"
                    .Parameters.Clear()
                    ' & "" turns a DBNull code into an empty string. The other columns are passed
                    ' as read, so their NULLs stay NULL.
                    .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_kod", dbrSql("cari_kod") & ""))
                    .ExecuteNonQuery()
                End If
                .CommandText = "INSERT INTO tbCari (cari_RECno, cari_lastup_date, cari_kod, cari_unvan1, cari_unvan2, cari_tipi,cari_vdaire_adi,cari_vdaire_no,cari_doviz_cinsi, cari_satis_fk, cari_fatura_adres_no, cari_sevk_adres_no,cari_satis_isk_kod) VALUES (" & _
                    "@cari_RECno, @cari_lastup_date, @cari_kod, @cari_unvan1, @cari_unvan2, @cari_tipi, @cari_vdaire_adi, @cari_vdaire_no, @cari_doviz_cinsi, @cari_satis_fk, @cari_fatura_adres_no, @cari_sevk_adres_no, @cari_satis_isk_kod)"
                ' The parameters are cleared each time because the same command object alternates
                ' between the delete and the insert statement.
                .Parameters.Clear()
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_RECno", dbrSql("cari_RECno")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_lastup_date", dbrSql("cari_lastup_date")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_kod", dbrSql("cari_kod") & ""))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_unvan1", dbrSql("cari_unvan1")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_unvan2", dbrSql("cari_unvan2")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_tipi", dbrSql("cari_tipi")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_vdaire_adi", dbrSql("cari_vdaire_adi")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_vdaire_no", dbrSql("cari_vdaire_no")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_doviz_cinsi", dbrSql("cari_doviz_cinsi")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_satis_fk", dbrSql("cari_satis_fk")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_fatura_adres_no", dbrSql("cari_fatura_adres_no")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_sevk_adres_no", dbrSql("cari_sevk_adres_no")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@cari_satis_isk_kod", dbrSql("cari_satis_isk_kod") & ""))
                .ExecuteNonQuery()
            Loop
            dbrSql.Close() : dbrSql = Nothing
            .Dispose()
        End With
        Return True
L0:
        bRet = False
        ' The server reader is closed on failure so that dbConn can run later commands. Rows
        ' copied before the error remain in tbCari.
        If Not dbrSql Is Nothing Then dbrSql.Close()
        MsgBox("Update_Cari: Cariler yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Return bRet
    End Function

    ''' <summary>
    ''' Uses the same sync scheme as Update_Cari, copying addresses from CARI_HESAP_ADRESLERI into
    ''' tbCariAdres.
    ''' </summary>
    Public Function Update_CariAdres() As Boolean
        On Error GoTo L0
        Dim dbcSql As New SqlServerCe.SqlCeCommand, dbcSqlInsert As New SqlServerCe.SqlCeCommand
        Dim dbcSqlSelect As New SqlClient.SqlCommand()
        Dim dbrSql As SqlClient.SqlDataReader
        Dim dbrCE As SqlServerCe.SqlCeDataReader
        Dim dtLastUpdate As Date
        Dim sWhere As String = ""
        Dim bRet As Boolean = False
        If Not dbConn.State = ConnectionState.Open Then
            Return bRet
        End If
        If Not dbConnCE.State = ConnectionState.Open Then
            Return bRet
        End If
        With dbcSql
            .Connection = dbConnCE
            sWhere = ""
            .CommandText = "SELECT MAX(adr_lastup_date) as dtLastUpdate FROM tbCariAdres"
            dbrCE = .ExecuteReader()
            If dbrCE.Read Then
                If Not dbrCE("dtLastUpdate") Is DBNull.Value Then
                    dtLastUpdate = dbrCE("dtLastUpdate")
                    sWhere = " AND (adr_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
                End If
            End If
            dbrCE.Close() : dbrCE.Dispose() : .Dispose()
        End With

        With dbcSqlSelect
            .Connection = dbConn
            ' Only address number 1 is fetched, and adr_adres_no itself is not copied to the local
            ' table.
            .CommandText = "SELECT adr_RECno, adr_adres_no, adr_cari_kod, adr_lastup_date, adr_cadde, adr_sokak, adr_ilce, adr_il, adr_ulke, adr_tel_bolge_kodu, adr_tel_no1,  adr_tel_no2, adr_tel_faxno, adr_ozel_not FROM CARI_HESAP_ADRESLERI  WHERE 1=1 And adr_adres_no = 1 " & sWhere
            ' The account code range applies only when sStartCariKod is set. Both bounds are
            ' inclusive string comparisons: with start "120" and end "129", "120.001" is kept but
            ' "130" is not.
            If sStartCariKod <> "" Then
                .CommandText = .CommandText & " And (adr_cari_kod>=@StartCariKod) AND (adr_cari_kod<=@EndCariKod) "
                .Parameters.Add(New SqlClient.SqlParameter("@StartCariKod", sStartCariKod & ""))
                .Parameters.Add(New SqlClient.SqlParameter("@EndCariKod", sEndCariKod & ""))
            End If
            dbrSql = .ExecuteReader()
        End With

        With dbcSqlInsert
            .Connection = dbConnCE
            ' A full reload clears every local address, including those outside the code range.
            If sWhere = "" Then
                .CommandText = "DELETE FROM tbCariAdres"
                .ExecuteNonQuery()
            End If

            Do While dbrSql.Read()
                If sWhere <> "" Then
                    ' Removes every local address of this account before the fetched one is
                    ' inserted.
                    .CommandText = "DELETE FROM tbCariAdres WHERE adr_cari_kod = @adr_cari_kod"
                    .Parameters.Clear()
                    .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_cari_kod", dbrSql("adr_cari_kod") & ""))
                    .ExecuteNonQuery()
                End If
                .CommandText = "INSERT INTO tbCariAdres(adr_RECno, adr_cari_kod , adr_lastup_date , adr_cadde , adr_sokak , adr_ilce , adr_il, adr_ulke , adr_tel_bolge_kodu, adr_tel_no1 , adr_tel_no2 , adr_tel_faxno , adr_ozel_not) VALUES (" & _
                    "@adr_RECno, @adr_cari_kod, @adr_lastup_date, @adr_cadde, @adr_sokak, @adr_ilce, @adr_il, @adr_ulke, @adr_tel_bolge_kodu, @adr_tel_no1, @adr_tel_no2, @adr_tel_faxno, @adr_ozel_not)"
                .Parameters.Clear()
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_RECno", dbrSql("adr_RECno")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_cari_kod", dbrSql("adr_cari_kod") & ""))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_lastup_date", dbrSql("adr_lastup_date")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_cadde", dbrSql("adr_cadde")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_sokak", dbrSql("adr_sokak")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_ilce", dbrSql("adr_ilce")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_il", dbrSql("adr_il")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_ulke", dbrSql("adr_ulke")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_tel_bolge_kodu", dbrSql("adr_tel_bolge_kodu")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_tel_no1", dbrSql("adr_tel_no1")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_tel_no2", dbrSql("adr_tel_no2")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_tel_faxno", dbrSql("adr_tel_faxno")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@adr_ozel_not", dbrSql("adr_ozel_not")))
                .ExecuteNonQuery()
            Loop
            dbrSql.Close() : dbrSql = Nothing
            .Dispose()
        End With
        Return True
L0:
        bRet = False
        If Not dbrSql Is Nothing Then dbrSql.Close()
        MsgBox("Update_CariAdres: Adresler yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Return bRet
    End Function

    ''' <summary>
    ''' Uses the same sync scheme, copying contacts from CARI_HESAP_YETKILILERI into tbCariYetkili.
    ''' </summary>
    Public Function Update_CariYetkili() As Boolean
        On Error GoTo L0
        Dim dbcSql As New SqlServerCe.SqlCeCommand, dbcSqlInsert As New SqlServerCe.SqlCeCommand
        Dim dbcSqlSelect As New SqlClient.SqlCommand()
        Dim dbrSql As SqlClient.SqlDataReader
        Dim dbrCE As SqlServerCe.SqlCeDataReader
        Dim dtLastUpdate As Date
        Dim sWhere As String = ""
        Dim bRet As Boolean = False
        If Not dbConn.State = ConnectionState.Open Then
            Return bRet
        End If
        If Not dbConnCE.State = ConnectionState.Open Then
            Return bRet
        End If
        With dbcSql
            .Connection = dbConnCE
            sWhere = ""
            .CommandText = "SELECT MAX(mye_lastup_date) as dtLastUpdate FROM tbCariYetkili"
            dbrCE = .ExecuteReader()
            If dbrCE.Read Then
                If Not dbrCE("dtLastUpdate") Is DBNull.Value Then
                    dtLastUpdate = dbrCE("dtLastUpdate")
                    sWhere = " AND (mye_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
                End If
            End If
            dbrCE.Close() : dbrCE.Dispose() : .Dispose()
        End With

        With dbcSqlSelect
            .Connection = dbConn
            ' Unlike the address query, this one always applies the code range, so sStartCariKod
            ' and sEndCariKod bound which contacts are copied.
            .CommandText = "SELECT mye_RECno, mye_lastup_date, mye_cari_kod, mye_isim, mye_soyisim, mye_cep_telno         FROM CARI_HESAP_YETKILILERI WHERE     (mye_cari_kod>=@StartCariKod) AND (mye_cari_kod<=@EndCariKod) " & sWhere
            .Parameters.Add(New SqlClient.SqlParameter("@StartCariKod", sStartCariKod & ""))
            .Parameters.Add(New SqlClient.SqlParameter("@EndCariKod", sEndCariKod & ""))
            dbrSql = .ExecuteReader()
        End With

        With dbcSqlInsert
            .Connection = dbConnCE
            If sWhere = "" Then
                .CommandText = "DELETE FROM tbCariYetkili"
                .ExecuteNonQuery()
            End If
            Do While dbrSql.Read()
                If sWhere <> "" Then
                    ' Deletes all local contacts of this account before each insert.
                    .CommandText = "DELETE FROM tbCariYetkili WHERE mye_cari_kod = @mye_cari_kod"
                    .Parameters.Clear()
                    .Parameters.Add(New SqlServerCe.SqlCeParameter("@mye_cari_kod", dbrSql("mye_cari_kod") & ""))
                    .ExecuteNonQuery()
                End If
                .CommandText = "INSERT INTO tbCariYetkili (mye_RECno, mye_lastup_date, mye_cari_kod, mye_isim, mye_soyisim, mye_cep_telno) VALUES (" & _
                    "@mye_RECno, @mye_lastup_date, @mye_cari_kod, @mye_isim, @mye_soyisim, @mye_cep_telno)"
                .Parameters.Clear()
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@mye_RECno", dbrSql("mye_RECno")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@mye_lastup_date", dbrSql("mye_lastup_date")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@mye_cari_kod", dbrSql("mye_cari_kod") & ""))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@mye_isim", dbrSql("mye_isim")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@mye_soyisim", dbrSql("mye_soyisim")))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@mye_cep_telno", dbrSql("mye_cep_telno")))
                .ExecuteNonQuery()
            Loop
            dbrSql.Close() : dbrSql = Nothing
            .Dispose()
        End With
        Return True
L0:
        bRet = False
        ' The server reader is closed on failure, as in the other two sync functions.
        If Not dbrSql Is Nothing Then dbrSql.Close()
        MsgBox("Update_CariYetkili: Yetkililer yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Return bRet
    End Function

End Module
