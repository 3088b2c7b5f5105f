Imports CommDev
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.SqlServerCe

Partial Module modDatabase
    ''' <summary>
    ''' Copies each local tbSayim header with bTransfer = 0, and its lines, to the server in one
    ''' server transaction per header, then flags that header locally. It returns True only when the
    ''' loop finishes. A failure inside the loop rolls back the current header, closes the server
    ''' connection and returns False without a message. Headers committed before that failure stay
    ''' flagged, so a rerun sends only the rest.
    ''' </summary>
    Public Function SendSayimToServer() As Boolean
        ' Until the loop starts, errors go to Err_Main. It only closes the server connection and
        ' shows the error, because no server transaction is open yet.
        On Error GoTo Err_Main

        Dim command As New System.Data.SqlServerCe.SqlCeCommand
        Dim subcommand As New System.Data.SqlServerCe.SqlCeCommand
        Dim updatecommand As New System.Data.SqlServerCe.SqlCeCommand
        Dim subReader As System.Data.SqlServerCe.SqlCeDataReader
        Dim ServerCommand As New System.Data.SqlClient.SqlCommand
        Dim SayimReader As System.Data.SqlClient.SqlDataReader
        Dim nServerSayimID As Long
        Dim StockReader As System.Data.SqlServerCe.SqlCeDataReader
        Dim sCreateSQL As String = ""

        SendSayimToServer = False

        ' The local connection must already be open. The server connection is opened here by
        ' StartDBConn and is closed by StopDBConn on the success path and in both error handlers.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veritabanı bağlantısı yok!")
            Exit Function
        End If

        If (StartDBConn() = False) Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Exit Function
        End If

        ServerCommand.Connection = dbConn

        ' TABLOLARIN SUNUCUDA BULUNDUGUNDAN EMIN OL
        sCreateSQL = "if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[tbSayim]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)"
        sCreateSQL = sCreateSQL & " CREATE TABLE [dbo].[tbSayim] ("
        sCreateSQL = sCreateSQL & " [nSayimID] [int] IDENTITY (1, 1) NOT FOR REPLICATION PRIMARY KEY ,"
        sCreateSQL = sCreateSQL & " [dtTarih] [datetime] NOT NULL ,"
        sCreateSQL = sCreateSQL & " [sAciklama] [varchar] (50) COLLATE Turkish_CI_AS NOT NULL ,"
        sCreateSQL = sCreateSQL & " [nDepo_No] [int] NOT NULL ,"
        sCreateSQL = sCreateSQL & " [sDepo_Adi] [varchar] (50) COLLATE Turkish_CI_AS NOT NULL"
        sCreateSQL = sCreateSQL & " ) ON [PRIMARY]"
        ' The table is created only if sysobjects has no user table of that name, so repeated
        ' sends leave an existing table untouched.
        ServerCommand.CommandText = sCreateSQL
        ServerCommand.ExecuteNonQuery()

        ' This text is appended to the first batch instead of replacing it, so this execution
        ' repeats the tbSayim check before the tbSayimSub one. Both are guarded by if not exists,
        ' so neither table is created twice.
        sCreateSQL = sCreateSQL & " if not exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[tbSayimSub]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)"
        sCreateSQL = sCreateSQL & " CREATE TABLE [dbo].[tbSayimSub] ("
        sCreateSQL = sCreateSQL & " [nSayimSubID] [int] IDENTITY (1, 1) NOT FOR REPLICATION PRIMARY KEY ,"
        sCreateSQL = sCreateSQL & " [nSayimID] [int] NOT NULL ,"
        sCreateSQL = sCreateSQL & " [sStokKod] [varchar] (25) COLLATE Turkish_CI_AS NOT NULL ,"
        sCreateSQL = sCreateSQL & " [mMiktar] [float] NOT NULL ,"
        sCreateSQL = sCreateSQL & " [mFiyat] [float] NOT NULL ,"
        sCreateSQL = sCreateSQL & " [sBeden] [varchar] (25) COLLATE Turkish_CI_AS NOT NULL ,"
        sCreateSQL = sCreateSQL & " [sRenk] [varchar] (25) COLLATE Turkish_CI_AS NOT NULL"
        sCreateSQL = sCreateSQL & " ) ON [PRIMARY]"
        ServerCommand.CommandText = sCreateSQL
        ServerCommand.ExecuteNonQuery()

        ' All three local commands share dbConnCE. subcommand reads lines and updatecommand writes
        ' flags while command's reader over the headers is still open.
        command.Connection = dbConnCE
        subcommand.Connection = dbConnCE
        updatecommand.Connection = dbConnCE

        'sayim bilgilerini yerel veritabanından okuyup sunucudaki
        'veritabanına alalım
        command.CommandText = "SELECT * FROM tbSayim WHERE bTransfer = 0"
        ' Only headers with bTransfer = 0 are read, so a header flagged by an earlier successful
        ' pass is not sent again.
        StockReader = command.ExecuteReader()
        While StockReader.Read
            ' From here on, errors go to Err_, which rolls back the open server transaction. This
            ' handler stays in force after the loop ends as well.
            On Error GoTo Err_
            'sunucudaki veri tabanına işlemleri yapmaya başla...
            '******************************************************
            ServerCommand.CommandText = "BEGIN TRANSACTION"
            ' The transaction is opened by plain SQL on dbConn, so every later statement on that
            ' connection up to the COMMIT belongs to it.
            ServerCommand.ExecuteNonQuery()

            'Bu sayıma ait stokları oku..
            subcommand.CommandText = "SELECT * FROM tbSayimSub WHERE nSayimID=" & StockReader("nSayimID")
            ' Lines are joined to the header by the local nSayimID. The server header gets a new
            ' identity, which is captured below.
            subReader = subcommand.ExecuteReader()

            'sayım bilgilerini kaydet

            sCreateSQL = "INSERT INTO tbSayim (dtTarih,sAciklama,nDepo_No,sDepo_Adi) VALUES ("
            ' The local columns nDep_No and sDep_Adi feed the server's nDepo_No and sDepo_Adi.
            ' Text values have each single quote doubled, so Depo'1 becomes 'Depo''1' in the
            ' literal. nDep_No is concatenated unquoted, as a number.
            sCreateSQL &= SQLDateTime(StockReader("dtTarih")) & ",'" & Replace(StockReader("sAciklama").ToString(), "'", "''") & "'," & _
                StockReader("nDep_No") & ",'" & Replace(StockReader("sDep_Adi").ToString(), "'", "''") & "')"
            ServerCommand.CommandText = sCreateSQL
            ServerCommand.ExecuteNonQuery()

            ' @@IDENTITY returns the last identity generated in this connection's session, which
            ' here is the new tbSayim row. It has to run directly after that INSERT, before any
            ' other statement that generates an identity.
            ServerCommand.CommandText = "select @@IDENTITY as SayimID"
            SayimReader = ServerCommand.ExecuteReader
            SayimReader.Read()

            ' nServerSayimID is the server key written into every line below, in place of the
            ' local nSayimID.
            nServerSayimID = SayimReader("SayimID")
            SayimReader.Close()

            'sayım detay bilgilerini kaydet
            While subReader.Read

                sCreateSQL = "INSERT INTO tbSayimSub (nSayimID,sStokKod,mMiktar,mFiyat,sBeden,sRenk) VALUES ("
                ' Local sth_stok_kod, sth_miktar and sth_fiyat map to the server's sStokKod,
                ' mMiktar and mFiyat. CommaToPoint writes the numbers with a decimal point, so an
                ' amount such as 2,5 does not read as two SQL values.
                sCreateSQL &= nServerSayimID & ",'" & Replace(subReader("sth_stok_kod").ToString(), "'", "''") & "'," & _
                    CommaToPoint(subReader("sth_miktar")) & "," & _
                    CommaToPoint(subReader("sth_fiyat")) & ",'" & Replace(subReader("sBeden").ToString(), "'", "''") & "','" & Replace(subReader("sRenk").ToString(), "'", "''") & "')"
                ServerCommand.CommandText = sCreateSQL
                ServerCommand.ExecuteNonQuery()

            End While
            '******************************************************

            subReader.Close()

            ' The header row and all its lines are committed together here. The local flag below
            ' is written only after this commit.
            If ServerCommand.Connection.State = ConnectionState.Open Then
                ServerCommand.CommandText = "IF @@TRANCOUNT > 0 COMMIT TRANSACTION"
                ServerCommand.ExecuteNonQuery()
            End If

            ' İşlenmiş sayımı, işlendi olarak işaretle.
            updatecommand.CommandText = "UPDATE tbSayim SET bTransfer=1 WHERE nSayimID=" & StockReader("nSayimID")
            updatecommand.ExecuteNonQuery()
        End While
        ' This point is reached only after every pending header has been committed and flagged.
        StockReader.Close()
        StockReader.Dispose()

        updatecommand.Dispose()
        command.Dispose()
        subcommand.Dispose()

        StopDBConn()
        ' Return True leaves before the Err_ label, so the cleanup below runs only when an error
        ' jumps to it.
        Return True
Err_:
        ' The server reader is closed before the ROLLBACK, because the connection cannot run
        ' another command while a reader is open on it.
        SendSayimToServer = False
        If Not SayimReader Is Nothing AndAlso Not SayimReader.IsClosed Then SayimReader.Close()
        ' If the error came after this header's COMMIT, @@TRANCOUNT is 0 and the ROLLBACK does
        ' nothing.
        If ServerCommand.Connection.State = ConnectionState.Open Then
            ServerCommand.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
            ServerCommand.ExecuteNonQuery()
        End If
        If Not subReader Is Nothing AndAlso Not subReader.IsClosed Then subReader.Close()
        If Not StockReader Is Nothing AndAlso Not StockReader.IsClosed Then StockReader.Close()
        updatecommand.Dispose()
        command.Dispose()
        subcommand.Dispose()

        StopDBConn()
        Exit Function
Err_Main:

        SendSayimToServer = False
        ' This handler is reached for errors before the loop. ServerCommand.Connection is Nothing
        ' if the failure came before it was assigned, and in that case StopDBConn is skipped.
        If Not ServerCommand.Connection Is Nothing Then StopDBConn()
        MsgBox("SendSayimToServer:Hata oluştu!" & vbNewLine & "Hata:" & Err().Number & "-" & Err().Description)
    End Function

    ''' <summary>
    ''' For each local tbCekSenet header with bTransfer = 0, every line becomes an InsertCekSenet
    ''' record plus an insertCariHaraket_2 movement, all in one server transaction per header. After
    ''' the commit it flags the header, adds mAraToplam to the local islem_bakiye and replaces the
    ''' local cari_bakiye with the balance read from the server.
    ''' </summary>
    Public Function SendCekSenetToServer() As Boolean
        ' The labels here are the reverse of SendSayimToServer. Err_ only reports the error, and
        ' Err_Main, which is set inside the loop, rolls back.
        On Error GoTo Err_

        Dim command As New System.Data.SqlServerCe.SqlCeCommand
        Dim subcommand As New System.Data.SqlServerCe.SqlCeCommand
        Dim updatecommand As New System.Data.SqlServerCe.SqlCeCommand
        Dim subReader As System.Data.SqlServerCe.SqlCeDataReader
        Dim ServerCommand As New System.Data.SqlClient.SqlCommand
        Dim CekSenetReader As System.Data.SqlServerCe.SqlCeDataReader
        Dim RBakiye As System.Data.SqlClient.SqlDataReader

        Dim nTipi_Alacak_Verecek As Long
        Dim nTipi_Donem_Cari_Ticari As Long
        Dim sTip As String
        Dim nEvrakSiraNo As Long
        Dim nSatirNo As Long
        Dim nAktif_Pasif_Fl As Long
        Dim nCekSenet_cek_fl_kodu As Long
        Dim cari_RecID_DBCno As Long
        Dim resultid As Long
        Dim cariresultid As Long
        Dim sEvrak_Seri_No As String


        SendCekSenetToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veritabanı bağlantısı yok!")
            Exit Function
        End If

        If (StartDBConn() = False) Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Exit Function
        End If

        ServerCommand.Connection = dbConn
        command.Connection = dbConnCE
        subcommand.Connection = dbConnCE
        updatecommand.Connection = dbConnCE

        'cek/senet bilgilerini yerel veritabanından okuyup sunucudaki
        'veritabanına alalım
        command.CommandText = "SELECT * FROM tbCekSenet WHERE bTransfer = 0"
        CekSenetReader = command.ExecuteReader()
        While CekSenetReader.Read
            ' From here on, errors go to Err_Main, which closes the readers and rolls back the
            ' open transaction.
            On Error GoTo Err_Main

            'sunucudaki veri tabanına işlemleri yapmaya başla...
            ServerCommand.CommandText = "BEGIN TRANSACTION"
            ServerCommand.ExecuteNonQuery()

            'Bu cek/senet kaydına ait hareketleri oku..
            subcommand.CommandText = "SELECT * FROM tbCekSenetSub WHERE nCekSenetID=" & CekSenetReader("nCekSenetID")
            subReader = subcommand.ExecuteReader()

            ' Line numbers restart at 0 for each header and rise by one per line.
            nSatirNo = 0

            ' Type 1 is sent as CEK and type 3 as SNT, each with its own flag code, reference
            ' prefix and settings. For any other type no case runs, so these variables keep the
            ' previous header's values, or their defaults on the first header.
            Select Case CekSenetReader("nCekSenetTipi")
                Case 1
                    nCekSenet_cek_fl_kodu = 4
                    cari_RecID_DBCno = 1
                    sTip = "CEK"
                    sEvrak_Seri_No = GetREFNO("MC")
                    nAktif_Pasif_Fl = 0
                    nTipi_Alacak_Verecek = 1
                    nTipi_Donem_Cari_Ticari = 1
                Case 3
                    nCekSenet_cek_fl_kodu = 3
                    cari_RecID_DBCno = 2
                    sTip = "SNT"
                    sEvrak_Seri_No = GetREFNO("MS")
                    nAktif_Pasif_Fl = 1
                    nTipi_Alacak_Verecek = 1
                    nTipi_Donem_Cari_Ticari = 2
            End Select

            ' One document sequence number is taken per header. Every line of the header shares it
            ' and differs only by nSatirNo.
            nEvrakSiraNo = GetNTEvrakSiraNo(sTip, nCekSenet_cek_fl_kodu)

            'CEKLERI TABLOYA YAZ
            While subReader.Read

                ' The reference number fetched above is overwritten here, so each line carries the
                ' result of its own GetREFNO call with the header's prefix.
                Select Case CekSenetReader("nCekSenetTipi")
                    Case 1
                        sEvrak_Seri_No = GetREFNO("MC")
                    Case 3
                        sEvrak_Seri_No = GetREFNO("MS")
                End Select

                ' Both inserts receive dbConn, the connection on which BEGIN TRANSACTION ran. They
                ' also receive the header's date and customer code and the line's due date, mYekun
                ' and sth_kas_kod.
                resultid = InsertCekSenet(dbConn, CekSenetReader.Item("dtTarih"), subReader.Item("dtVadeTarih"), sTip, nEvrakSiraNo, nSatirNo, nAktif_Pasif_Fl, nCekSenet_cek_fl_kodu, CekSenetReader.Item("cari_kod"), subReader.Item("mYekun"), "", subReader("sth_kas_kod"), sEvrak_Seri_No, CekSenetReader.Item("sth_srm_merkezi"))
                cariresultid = insertCariHaraket_2(dbConn, CekSenetReader.Item("cari_kod"), CekSenetReader.Item("dtTarih"), subReader.Item("dtVadeTarih"), sTip, nEvrakSiraNo, nSatirNo, nTipi_Alacak_Verecek, nTipi_Donem_Cari_Ticari, 0, nCekSenet_cek_fl_kodu, subReader.Item("mYekun"), subReader("sth_aciklama"), subReader("sth_kas_kod"), sEvrak_Seri_No)
                nSatirNo += 1
            End While

            subReader.Close()

            ' Commits the header's records and movements together.
            If ServerCommand.Connection.State = ConnectionState.Open Then
                ServerCommand.CommandText = "IF @@TRANCOUNT > 0 COMMIT TRANSACTION"
                ServerCommand.ExecuteNonQuery()
            End If

            ' İşlenmiş çek/senet kaydını, işlendi olarak işaretle.
            updatecommand.CommandText = "UPDATE tbCekSenet SET bTransfer=1 WHERE nCekSenetID=" & CekSenetReader("nCekSenetID")
            ' The header is flagged right after the commit. The balance steps that follow run
            ' outside the server transaction.
            updatecommand.ExecuteNonQuery()

            ' islem_bakiye is raised by the header's mAraToplam, not by the sum of the lines'
            ' mYekun.
            updatecommand.CommandText = "UPDATE tbCari SET islem_bakiye = islem_bakiye + " & CommaToPoint(CekSenetReader("mAraToplam")) & " WHERE cari_kod='" & Replace(CekSenetReader("cari_kod").ToString(), "'", "''") & "'"
            updatecommand.ExecuteNonQuery()

            ' Reads the customer's balance from the server as ISNULL(E,0) minus ISNULL(F,0) of
            ' fn_CariHesapDurum. The customer code has its quotes doubled.
            ServerCommand.CommandText = "SELECT (ISNULL(E,0)-ISNULL(F,0)) AS Bakiye FROM dbo.fn_CariHesapDurum('0',0,'" & Replace(CekSenetReader("cari_kod").ToString(), "'", "''") & "',0,NULL,NULL,'',0)"
            RBakiye = ServerCommand.ExecuteReader
            RBakiye.Read()
            ' cari_bakiye is overwritten with the server figure, while islem_bakiye keeps its
            ' local increment. RBakiye must be closed before the next header's BEGIN TRANSACTION
            ' runs on the same connection.
            subcommand.CommandText = "UPDATE tbCari SET cari_bakiye=" & CommaToPoint(RBakiye.Item("Bakiye")) & " WHERE cari_kod='" & Replace(CekSenetReader("cari_kod").ToString(), "'", "''") & "'"
            subcommand.ExecuteNonQuery()
            If RBakiye.IsClosed = False Then
                RBakiye.Close()
            End If
        End While
        CekSenetReader.Close()
        CekSenetReader.Dispose()

        updatecommand.Dispose()

        StopDBConn()
        ' Return True leaves before the labels, so neither handler runs on success.
        Return True
Err_Main:
        SendCekSenetToServer = False

        ' Readers are closed before the ROLLBACK so the server connection is free to run it.
        If Not RBakiye Is Nothing AndAlso Not RBakiye.IsClosed Then RBakiye.Close()
        If Not subReader Is Nothing AndAlso Not subReader.IsClosed Then subReader.Close()
        If Not CekSenetReader Is Nothing AndAlso Not CekSenetReader.IsClosed Then CekSenetReader.Close()
        If ServerCommand.Connection.State = ConnectionState.Open Then
            ServerCommand.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
            ServerCommand.ExecuteNonQuery()
        End If

        StopDBConn()
        Exit Function
' This handler is reached for errors before the loop. It reports the error number and text and
' closes the server connection if one was assigned.
Err_:
        SendCekSenetToServer = False
        If Not ServerCommand.Connection Is Nothing Then StopDBConn()
        MsgBox("SendCekSenetToServer:Hata oluştu!" & vbNewLine & "Hata:" & Err().Number & "-" & Err().Description)
    End Function

    ''' <summary>
    ''' Updates an existing customer on the given server connection, then makes sure there is an
    ''' address number 1 and a contact row, inserting or updating each. It returns the customer's
    ''' cari_Recno, or 0 when no CARI_HESAPLAR row has the code. It opens no transaction and has no
    ''' error handler, so errors go to the caller.
    ''' </summary>
    Public Function DegistirServerCariKart(ByVal conn As System.Data.SqlClient.SqlConnection, ByVal sCari_kod As String, ByVal sUnvan1 As String, ByVal sUnvan2 As String, ByVal sVergiDairesi As String, ByVal sVergiNo As String, ByVal nSatisFiyati As Long, ByVal sCadde As String, ByVal sSokak As String, ByVal sIlce As String, ByVal sIl As String, ByVal sTelBolgeKodu As String, ByVal sTel1 As String, ByVal sTel2 As String, ByVal sFaks As String, ByVal sOzelNot As String, ByVal sYetkiliIsim As String, ByVal sYetkiliSoyIsim As String, ByVal sCepTel As String) As Long
        Dim dtBugun As Date
        Dim command As New System.Data.SqlClient.SqlCommand
        command.Connection = conn
        ' Date.Today carries a midnight time, so the stored value has no time of day.
        dtBugun = Date.Today
        Dim nCariKartID As Long = 0
        Dim reader As System.Data.SqlClient.SqlDataReader
        Dim nTane As Long
        Dim sSQL As String

        ' Here single quotes are replaced by spaces instead of doubled, so Ali's is stored as Ali
        ' s. nSatisFiyati goes in as an unquoted number.
        sSQL = "UPDATE CARI_HESAPLAR SET cari_unvan1 = '" & Replace(sUnvan1, "'", " ") & "', cari_unvan2 = '" & Replace(sUnvan2, "'", " ") & "', cari_vdaire_adi = '" & Replace(sVergiDairesi, "'", " ") & "', cari_vdaire_no = '" & Replace(sVergiNo, "'", " ") & "', cari_satis_fk = " & nSatisFiyati
        sSQL = sSQL & " WHERE cari_kod = '" & Replace(sCari_kod, "'", " ") & "'"
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        command.CommandText = "select cari_Recno as CariKartID from CARI_HESAPLAR"
        command.CommandText &= " WHERE cari_kod = '" & Replace(sCari_kod, "'", " ") & "'"
        reader = command.ExecuteReader()
        ' If no row matches the code, nCariKartID stays 0.
        If reader.Read() Then nCariKartID = reader("CariKartID")
        reader.Close()

        ' ADRES BILGILERI
        sSQL = "select count(*) as tane from CARI_HESAP_ADRESLERI where adr_adres_no=1 And adr_cari_kod='" & Replace(sCari_kod, "'", " ") & "'"
        ' Counts address number 1 for this customer. A count of 0 leads to an insert, and any
        ' other count to an update of that address.
        command.CommandText = sSQL
        reader = command.ExecuteReader()
        reader.Read()
        nTane = reader("tane")
        reader.Close()

        If nTane = 0 Then
            ' Values are positional, one per listed column, 40 in all. Today's date falls in the
            ' 13th slot, adr_lastup_date, and the street, district, city, phones and note sit at
            ' their columns' positions. Adding a column means adding its value at the same place.
            sSQL = "INSERT INTO CARI_HESAP_ADRESLERI ( adr_RECid_DBCno, adr_RECid_RECno, adr_SpecRECno, adr_iptal, adr_fileid, adr_hidden, adr_kilitli, adr_degisti, adr_checksum, adr_create_user, adr_create_date, adr_lastup_user, adr_lastup_date, adr_special1, adr_special2, adr_special3, adr_cari_kod, adr_adres_no, adr_aprint_fl, adr_cadde, adr_sokak, adr_posta_kodu, adr_ilce, adr_il, adr_ulke, adr_tel_ulke_kodu, adr_tel_bolge_kodu, adr_tel_no1, adr_tel_no2, adr_tel_faxno, adr_tel_modem, adr_yon_kodu, adr_uzaklik_kodu, adr_temsilci_kodu, adr_ozel_not, adr_ziyaretperyodu, adr_ziyaretgunu, adr_gps_enlem, adr_gps_boylam, adr_ziyarethaftasi) VALUES ( "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "'' , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= SQLDateTime(dtBugun) & " , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'" & Replace(sCari_kod, "'", " ") & "' , "
            sSQL &= "1 , "
            sSQL &= "0 , "
            sSQL &= "'" & Replace(sCadde, "'", " ") & "' , "
            sSQL &= "'" & Replace(sSokak, "'", " ") & "' , "
            sSQL &= "'' , "
            sSQL &= "'" & Replace(sIlce, "'", " ") & "' , "
            sSQL &= "'" & Replace(sIl, "'", " ") & "' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'" & Replace(sTelBolgeKodu, "'", " ") & "' , "
            sSQL &= "'" & Replace(sTel1, "'", " ") & "' , "
            sSQL &= "'" & Replace(sTel2, "'", " ") & "' , "
            sSQL &= "'" & Replace(sFaks, "'", " ") & "' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "0 , "
            sSQL &= "'' , "
            sSQL &= "'" & Replace(sOzelNot, "'", " ") & "' , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0)"
            command.CommandText = sSQL
            command.ExecuteNonQuery()

            ' Sets the new row's adr_RECid_RECno to its own adr_RECno, found through the
            ' @@IDENTITY of the INSERT just run on this connection. It must follow that INSERT
            ' directly.
            sSQL = "UPDATE CARI_HESAP_ADRESLERI SET adr_RECid_RECno=adr_RECno WHERE adr_RECno=@@IDENTITY"
            command.CommandText = sSQL
            command.ExecuteNonQuery()
        Else
            ' Only the address, phone and note fields change. The bookkeeping columns written at
            ' insert keep their values.
            sSQL = "UPDATE CARI_HESAP_ADRESLERI SET adr_cadde = '" & Replace(sCadde, "'", " ") & "', adr_sokak = '" & Replace(sSokak, "'", " ") & "', adr_ilce = '" & Replace(sIlce, "'", " ") & "', adr_il = '" & Replace(sIl, "'", " ") & "', adr_tel_bolge_kodu = '" & Replace(sTelBolgeKodu, "'", " ") & "' , adr_tel_no1 = '" & Replace(sTel1, "'", " ") & "', adr_tel_no2 = '" & Replace(sTel2, "'", " ") & "' , adr_tel_faxno = '" & Replace(sFaks, "'", " ") & "', adr_ozel_not = '" & Replace(sOzelNot, "'", " ") & "'"
            sSQL = sSQL & " WHERE adr_adres_no=1 And adr_cari_kod = '" & Replace(sCari_kod, "'", " ") & "'"
            command.CommandText = sSQL
            command.ExecuteNonQuery()
        End If

        ' YETKILI BILGILERI
        sSQL = "select count(*) as tane from CARI_HESAP_YETKILILERI where mye_cari_kod='" & Replace(sCari_kod, "'", " ") & "'"
        command.CommandText = sSQL
        reader = command.ExecuteReader()
        reader.Read()
        nTane = reader("tane")
        reader.Close()

        If nTane = 0 Then
            ' There are 42 positional values. The contact's first name, last name and mobile
            ' number land in mye_isim, mye_soyisim and mye_cep_telno, with 1 as mye_adres_no.
            sSQL = "INSERT INTO CARI_HESAP_YETKILILERI ( mye_RECid_DBCno, mye_RECid_RECno, mye_SpecRECno, mye_iptal, mye_fileid, mye_hidden, mye_kilitli, mye_degisti, mye_checksum, mye_create_user, mye_create_date, mye_lastup_user, mye_lastup_date, mye_special1, mye_special2, mye_special3, mye_cari_kod, mye_adres_no, mye_isim, mye_soyisim, mye_dogum_tarihi, mye_evlilik_tarihi, mye_es_isim, mye_es_dogum_tarihi, mye_unvan, mye_hitap, mye_hisse, mye_tahsil, mye_dahili_telno, mye_email_adres, mye_cep_telno, mye_tc_kimlikno, mye_vergi_kimlikno, mye_dogum_yeri, mye_ev_cadde, mye_ev_sokak, mye_ev_posta_kodu, mye_ev_ilce, mye_ev_il, mye_ev_ulke, mye_is_telno, mye_ev_telno) VALUES ( "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "'' , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= SQLDateTime(dtBugun) & " , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'" & Replace(sCari_kod, "'", " ") & "' , "
            sSQL &= "1 , "
            sSQL &= "'" & Replace(sYetkiliIsim, "'", " ") & "' , "
            sSQL &= "'" & Replace(sYetkiliSoyIsim, "'", " ") & "' , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "'' , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "0 , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'" & Replace(sCepTel, "'", " ") & "' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'' , "
            sSQL &= "'')"
            command.CommandText = sSQL
            command.ExecuteNonQuery()

            ' Points the new contact row's mye_RECid_RECno at its own key, the same way as for the
            ' address.
            sSQL = "UPDATE CARI_HESAP_YETKILILERI SET mye_RECid_RECno=mye_RECno WHERE mye_RECno=@@IDENTITY"
            command.CommandText = sSQL
            command.ExecuteNonQuery()
        Else
            sSQL = "UPDATE CARI_HESAP_YETKILILERI SET mye_isim = '" & Replace(sYetkiliIsim, "'", " ") & "' , mye_soyisim = '" & Replace(sYetkiliSoyIsim, "'", " ") & "' , mye_cep_telno = '" & Replace(sCepTel, "'", " ") & "'"
            sSQL = sSQL & " WHERE mye_cari_kod = '" & Replace(sCari_kod, "'", " ") & "' AND mye_adres_no=1"
            command.CommandText = sSQL
            command.ExecuteNonQuery()
        End If

        ' Returns the key read before the address and contact steps, so those steps do not change
        ' it.
        Return nCariKartID
    End Function

End Module
