' Builds local SQL Server CE copies of customer balance and risk figures. For each customer code
' in the local CARI_HESAPLAR table that passes the shared code-range and representative filters,
' it queries the server (dbConn) and replaces that code's row in a local table (dbConnCE). The
' same module also creates the local risk table, loads the tax list into glb_VergiList, sends
' locally flagged barcodes to the server, adjusts one local balance row, and adds discount custom
' fields on the server. Routines that use the server open dbConn only when it is closed and close
' it only if they opened it. The two bulk updates report progress through glb_ProsesMaxRecord and
' glb_ProsesActiveRecord and stop early when glb_ProsesCanceled becomes True.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Module modDatabase
    ''' <summary>
    ''' Returns True when the loop ends, whether it ran through all customers or stopped on cancel.
    ''' It returns False if the server connection cannot be opened or any step raises an error,
    ''' because the result set below is never changed on those paths.
    ''' </summary>
    Public Function UpdateCariBakiyeler() As Boolean
        On Error GoTo hata

        Dim sSQLEnd As String
        Dim sCariKod As String
        ' These hold columns A to F of fn_CariHesapDurum for the current customer and are copied
        ' into the same-named local columns.
        Dim mBakiye As Double, mBorc As Double, mAlacak As Double, mBorc2 As Double, mAlacak2 As Double, mF As Double
        Dim myRD As SqlClient.SqlDataReader = Nothing

        Dim cmd As New SqlClient.SqlCommand

        Dim cmdCE As New SqlCeCommand
        Dim cmdCEUPDATE As New SqlCeCommand

        ' DBConnOpenedFlag is True only when this function opened the server connection, so it closes
        ' only a connection it opened itself.
        Dim DBConnOpenedFlag As Boolean


        UpdateCariBakiyeler = False
        DBConnOpenedFlag = False


        'SQL SERVER BAGLANTISI KONTROL EDILIOYR
        If dbConn.State = ConnectionState.Open Then
            DBConnOpenedFlag = False
        Else
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Return UpdateCariBakiyeler
            End If
            DBConnOpenedFlag = True
        End If


        'yerel CARI_HESAPLAR_BAKIYE tablosu oluşturuluyor
        Create_CARI_HESAPLAR_BAKIYE(False)

        ' The filter is built once, and its parameters stay on cmdCE for both the COUNT and the
        ' row query below. For example, a start of "120" and an end of "129" add " AND
        ' cari_kod>=@StartCariKod  AND cari_kod<=@EndCariKod ".
        sSQLEnd = ""
        If sStartCariKod <> "" Then
            sSQLEnd &= " AND cari_kod>=@StartCariKod "
            cmdCE.Parameters.Add(New SqlCeParameter("@StartCariKod", sStartCariKod))
        End If
        If sEndCariKod <> "" Then
            sSQLEnd &= " AND cari_kod<=@EndCariKod "
            cmdCE.Parameters.Add(New SqlCeParameter("@EndCariKod", sEndCariKod))
        End If

        If Trim(glb_CariTemsilciKodu) <> "" Then
            ' The representative code is passed to LIKE unchanged, so any wildcard characters in
            ' glb_CariTemsilciKodu take effect.
            sSQLEnd &= " AND cari_temsilci_kodu Like @TemsilciKodu"
            cmdCE.Parameters.Add(New SqlCeParameter("@TemsilciKodu", glb_CariTemsilciKodu))
        End If

        cmdCE.Connection = dbConnCE
        ' The count is taken with the same filter, so glb_ProsesMaxRecord matches the number of
        ' passes the loop below makes if it is not cancelled.
        cmdCE.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAPLAR WHERE 1=1 " & sSQLEnd
        Dim myRDCE As SqlCeDataReader = cmdCE.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If myRDCE.Read Then
            glb_ProsesMaxRecord = IfDBNull(myRDCE.Item("ToplamKayit"), 0)
        End If
        myRDCE.Close()
        myRDCE.Dispose()

        'SQL SERVER UPDATE' YAPARKEN KULLANILIYOR.
        'BUNU YAPMAZSAK TEK BİR CONNECTION İLE AYNI ANDA İKİ İŞLEM ÇALIŞTIRAMIYORUM
        cmdCEUPDATE.Connection = dbConnCE

        ' This reuses cmdCE and its parameters, so the row query uses exactly the filter that was
        ' counted.
        cmdCE.CommandText = "SELECT cari_kod FROM CARI_HESAPLAR WHERE 1=1 " & sSQLEnd
        myRDCE = cmdCE.ExecuteReader
        cmd.Connection = dbConn
        While myRDCE.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            ' The trimmed code is used both to delete the old local row and as the server function
            ' argument.
            sCariKod = Trim(IfDBNull(myRDCE.Item("cari_kod"), ""))
            cmdCEUPDATE.Parameters.Clear()
            cmdCEUPDATE.Parameters.Add(New SqlCeParameter("@cari_kod", sCariKod))
            ' The code's existing local row is deleted first, so each pass replaces the code's row
            ' instead of adding another beside it.
            cmdCEUPDATE.CommandText = "DELETE FROM CARI_HESAPLAR_BAKIYE WHERE cari_kod =@cari_kod"
            cmdCEUPDATE.ExecuteNonQuery()

            ' Values are reset for each customer. When the server returns no row, zeros are stored
            ' instead of the previous customer's figures.
            mBakiye = 0 : mBorc = 0 : mAlacak = 0 : mBorc2 = 0 : mAlacak2 = 0 : mF = 0


            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@CariKod", sCariKod))
            ' ISNULL on the server and IfDBNull here both turn missing values into 0.
            cmd.CommandText = "SELECT ISNULL(A,0) as A,ISNULL(B,0) as B,ISNULL(C,0) as C,ISNULL(D,0) as D,ISNULL(E,0) as E,ISNULL(F,0) as F FROM dbo.fn_CariHesapDurum('0',0,@CariKod,0,NULL,NULL,'',0)"
            myRD = cmd.ExecuteReader
            If myRD.Read Then
                mBakiye = IfDBNull(myRD.Item("A"), 0)
                mBorc = IfDBNull(myRD.Item("B"), 0)
                mAlacak = IfDBNull(myRD.Item("C"), 0)
                mBorc2 = IfDBNull(myRD.Item("D"), 0)
                mAlacak2 = IfDBNull(myRD.Item("E"), 0)
                mF = IfDBNull(myRD.Item("F"), 0)
            End If
            ' The server reader must be closed before cmd runs again for the next customer on the
            ' same connection.
            myRD.Close()

            cmdCEUPDATE.Parameters.Clear()
            cmdCEUPDATE.Parameters.Add(New SqlCeParameter("@cari_kod", IfDBNull(myRDCE.Item("cari_kod"), "")))
            ' The six amounts are written into the SQL text through CommaToPoint; only the code is
            ' a parameter.
            cmdCEUPDATE.CommandText = "INSERT INTO CARI_HESAPLAR_BAKIYE (cari_kod,A,B,C,D,E,F) VALUES (@cari_kod," & _
                                                                                                  CommaToPoint(mBakiye) & "," & _
                                                                                                  CommaToPoint(mBorc) & "," & _
                                                                                                  CommaToPoint(mAlacak) & "," & _
                                                                                                  CommaToPoint(mBorc2) & "," & _
                                                                                                  CommaToPoint(mAlacak2) & "," & _
                                                                                                  CommaToPoint(mF) & ")"
            cmdCEUPDATE.ExecuteNonQuery()


            ' DoEvents lets the UI run between customers so a cancel can set glb_ProsesCanceled.
            ' Rows already written stay, and the function still returns True.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        myRDCE.Close()
        myRDCE.Dispose()

        cmdCE.Dispose() : cmdCEUPDATE.Dispose()

        If DBConnOpenedFlag Then StopDBConn()
        Return True

        Exit Function
' On any error it closes whichever readers are open, releases a connection it opened itself, shows
' the error number and text, and returns False.
hata:
        If myRD IsNot Nothing AndAlso Not myRD.IsClosed Then myRD.Close()
        If myRDCE IsNot Nothing AndAlso Not myRDCE.IsClosed Then myRDCE.Close()
        If DBConnOpenedFlag Then StopDBConn()
        MsgBox("(UpdateCariBakiyeler) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Checks INFORMATION_SCHEMA for the local risk table, drops it only when bForceDropTable is
    ''' True and it exists, and creates it when it is absent. Without the force flag, existing rows
    ''' are kept. It returns True on success; on an error it shows a message and returns False.
    ''' </summary>
    Public Function Create_CARI_HESAPLAR_RISK_BAKIYE(Optional ByVal bForceDropTable As Boolean = False) As Boolean
        On Error GoTo hata

        Create_CARI_HESAPLAR_RISK_BAKIYE = False

        Dim bFound As Boolean = False

        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HESAPLAR_RISK_BAKIYE'"
        Dim myRD As SqlCeDataReader = cmd.ExecuteReader
        If myRD.Read Then
            bFound = True
        End If
        myRD.Close()
        myRD.Dispose()


        If bForceDropTable = True Then
            If bFound = True Then
                cmd.CommandText = "DROP TABLE CARI_HESAPLAR_RISK_BAKIYE"
                cmd.ExecuteNonQuery()
                ' Clearing bFound after the drop makes the create step below rebuild the table
                ' empty.
                bFound = False
            End If
        End If

        If bFound = False Then
            cmd.CommandText = "CREATE TABLE CARI_HESAPLAR_RISK_BAKIYE (MID INT IDENTITY(1,1)," & _
                              "cari_kod nVARCHAR(25),risk_bakiye1 FLOAT DEFAULT 0,risk_bakiye2 FLOAT DEFAULT 0,kredi_limiti FLOAT DEFAULT 0)"
            cmd.ExecuteNonQuery()
        End If

        cmd.Dispose()
        Return True

        Exit Function
hata:
        MsgBox("(Create_CARI_HESAPLAR_RISK_BAKIYE) Hata:" & Err.Number & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Follows the same connection, filter, count, delete-then-insert and cancel flow as
    ''' UpdateCariBakiyeler. Each customer needs three server queries to fill risk_bakiye1,
    ''' risk_bakiye2 and kredi_limiti.
    ''' </summary>
    Public Function UpdateCariRiskBakiyeler() As Boolean
        Dim mKredi As Double, mR1 As Double, mR2 As Double
        Dim myRD As SqlClient.SqlDataReader = Nothing
        On Error GoTo hata

        Dim sSQLEnd As String
        Dim sCariKod As String

        Dim cmd As New SqlClient.SqlCommand

        Dim cmdCE As New SqlCeCommand
        Dim cmdCEUPDATE As New SqlCeCommand

        Dim DBConnOpenedFlag As Boolean


        UpdateCariRiskBakiyeler = False
        DBConnOpenedFlag = False

        'SQL SERVER BAGLANTISI KONTROL EDILIOYR
        If dbConn.State = ConnectionState.Open Then
            DBConnOpenedFlag = False
        Else
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                Return UpdateCariRiskBakiyeler
            End If
            DBConnOpenedFlag = True
        End If

        'yerel CARI_HESAPLAR_RISK_BAKIYE tablosu oluşturuluyor
        Create_CARI_HESAPLAR_RISK_BAKIYE(False)

        sSQLEnd = ""
        If sStartCariKod <> "" Then
            sSQLEnd &= " AND cari_kod>=@StartCariKod "
            cmdCE.Parameters.Add(New SqlCeParameter("@StartCariKod", sStartCariKod))
        End If
        If sEndCariKod <> "" Then
            sSQLEnd &= " AND cari_kod<=@EndCariKod "
            cmdCE.Parameters.Add(New SqlCeParameter("@EndCariKod", sEndCariKod))
        End If

        If Trim(glb_CariTemsilciKodu) <> "" Then
            sSQLEnd &= " AND cari_temsilci_kodu Like @TemsilciKodu"
            cmdCE.Parameters.Add(New SqlCeParameter("@TemsilciKodu", glb_CariTemsilciKodu))
        End If

        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAPLAR WHERE 1=1 " & sSQLEnd
        Dim myRDCE As SqlCeDataReader = cmdCE.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If myRDCE.Read Then
            glb_ProsesMaxRecord = IfDBNull(myRDCE.Item("ToplamKayit"), 0)
        End If
        myRDCE.Close()
        myRDCE.Dispose()

        'SQL SERVER UPDATE' YAPARKEN KULLANILIYOR.
        'BUNU YAPMAZSAK TEK BİR CONNECTION İLE AYNI ANDA İKİ İŞLEM ÇALIŞTIRAMIYORUM
        cmdCEUPDATE.Connection = dbConnCE

        cmdCE.CommandText = "SELECT cari_kod FROM CARI_HESAPLAR WHERE 1=1 " & sSQLEnd
        myRDCE = cmdCE.ExecuteReader
        cmd.Connection = dbConn
        While myRDCE.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            sCariKod = Trim(IfDBNull(myRDCE.Item("cari_kod"), ""))
            cmdCEUPDATE.Parameters.Clear()
            cmdCEUPDATE.Parameters.Add(New SqlCeParameter("@cari_kod", sCariKod))
            cmdCEUPDATE.CommandText = "DELETE FROM CARI_HESAPLAR_RISK_BAKIYE WHERE cari_kod =@cari_kod"
            cmdCEUPDATE.ExecuteNonQuery()

            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@CariKod", sCariKod))

            ' SUM with no GROUP BY returns exactly one row, so the loop below assigns mR1 once per
            ' customer even when nothing matches; ISNULL makes that case 0. This sum covers type
            ' numbers 2, 4 and 7 whose due date is before the server's current time.
            cmd.CommandText = "SELECT    ISNULL(SUM(mRisk), 0) AS mRisk " & _
                              " FROM         (SELECT     [#msg_S_1720] AS nTipNo, [msg_S_0300] AS dtVadeTarihi, [msg_S_1475\T] AS mRisk " & _
                              "                    FROM          fn_CariRiskFoyu(0, @CariKod, NULL, NULL, 0, 0) fn_CariRiskFoyu) XXX " & _
                              " WHERE     (nTipNo = 2 OR nTipNo = 4 OR nTipNo = 7) AND (dtVadeTarihi < Getdate())"
            myRD = cmd.ExecuteReader
            While myRD.Read
                mR1 = IfDBNull(myRD.Item("mRisk"), 0)
            End While
            myRD.Close()

            ' This uses the same rows and type numbers but takes due dates at or after the current
            ' time, so the two sums split those rows by date. Rows with a NULL due date fail both
            ' comparisons and are counted in neither.
            cmd.CommandText = "SELECT    ISNULL(SUM(mRisk), 0) AS mRisk " & _
                              " FROM         (SELECT     [#msg_S_1720] AS nTipNo, [msg_S_0300] AS dtVadeTarihi, [msg_S_1475\T] AS mRisk " & _
                              "                    FROM          fn_CariRiskFoyu(0, @CariKod, NULL, NULL, 0, 0) fn_CariRiskFoyu) XXX " & _
                              " WHERE     (nTipNo = 2 OR nTipNo = 4 OR nTipNo = 7) AND (dtVadeTarihi >= Getdate())"
            myRD = cmd.ExecuteReader
            While myRD.Read
                mR2 = IfDBNull(myRD.Item("mRisk"), 0)
            End While
            myRD.Close()

            ' The credit limit comes from a different column and only from type number 21, with no
            ' date condition.
            cmd.CommandText = "SELECT    ISNULL(SUM(mKrediLimiti), 0) AS mKrediLimiti " & _
                              " FROM         (SELECT     [#msg_S_1720] AS nTipNo, [msg_S_0300] AS dtVadeTarihi, [msg_S_1480\T] AS mKrediLimiti " & _
                              "                    FROM          fn_CariRiskFoyu(0, @CariKod, NULL, NULL, 0, 0) fn_CariRiskFoyu) XXX " & _
                              " WHERE     (nTipNo = 21)"
            myRD = cmd.ExecuteReader
            While myRD.Read
                mKredi = IfDBNull(myRD.Item("mKrediLimiti"), 0)
            End While
            myRD.Close()

            cmdCEUPDATE.Parameters.Clear()
            cmdCEUPDATE.Parameters.Add(New SqlCeParameter("@cari_kod", IfDBNull(myRDCE.Item("cari_kod"), "")))
            ' The three results go to risk_bakiye1, risk_bakiye2 and kredi_limiti in that order,
            ' as literals in the SQL text.
            cmdCEUPDATE.CommandText = "INSERT INTO CARI_HESAPLAR_RISK_BAKIYE (cari_kod,risk_bakiye1,risk_bakiye2,kredi_limiti) VALUES (@cari_kod," & _
                                                                                                   CommaToPoint(mR1) & "," & _
                                                                                                   CommaToPoint(mR2) & "," & _
                                                                                                   CommaToPoint(mKredi) & " )"
            cmdCEUPDATE.ExecuteNonQuery()

            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        myRDCE.Close()
        myRDCE.Dispose()

        cmdCE.Dispose() : cmdCEUPDATE.Dispose()

        If DBConnOpenedFlag Then StopDBConn()
        Return True

        Exit Function
hata:
        If myRD IsNot Nothing AndAlso Not myRD.IsClosed Then myRD.Close()
        If myRDCE IsNot Nothing AndAlso Not myRDCE.IsClosed Then myRDCE.Close()
        If DBConnOpenedFlag Then StopDBConn()
        MsgBox("(UpdateCariRiskBakiyeler) Hata:" & Err.Number & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Replaces glb_VergiList with a new list of tbVergi rows in vergino order. It stops at the
    ''' first row with an empty description and a zero rate, so that row and every later row are
    ''' left out. It has no error handler, so exceptions reach the caller.
    ''' </summary>
    Public Sub Load_glb_VergiList()
        Dim cmd As New SqlCeCommand
        Dim cVergi As New clsVergi
        glb_VergiList = New ArrayList

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM tbVergi ORDER BY vergino"
        Dim myRD As SqlCeDataReader = cmd.ExecuteReader
        While myRD.Read
            'BURADA ILK ACIKLAMASIZ SIFIR ORANLI VERGININ GELMESI GEREKIYOR
            If Trim(IfDBNull(myRD.Item("aciklama"), "")) = "" And IfDBNull(myRD.Item("yuzde"), 0) = 0 Then
                Exit While
            End If

            cVergi = New clsVergi
            cVergi.vergino = IfDBNull(myRD.Item("vergino"), 0)
            cVergi.yuzde = IfDBNull(myRD.Item("yuzde"), 0)
            cVergi.aciklama = Trim(IfDBNull(myRD.Item("aciklama"), ""))
            glb_VergiList.Add(cVergi)
        End While
        myRD.Close()
        myRD.Dispose()
        cmd.Dispose()
    End Sub


    ''' <summary>
    ''' Sends local barcode rows flagged with bTransfer = 2 to the server. A code the server lacks
    ''' is uploaded in its own transaction. A code the server already has replaces the local copy
    ''' with the server's record. The processed local row is then flagged 1. It returns True when
    ''' all rows are handled; on an error it returns False.
    ''' </summary>
    Public Function SendNewBarcodesToServer() As Boolean
        On Error GoTo hata

        Dim bFound As Boolean = False
        ' boolOnline is True only when this function opened the server connection, and it decides
        ' whether StopDBConn runs at the end.
        Dim boolOnline As Boolean
        Dim cBarkod As New clsBARKOD_TANIMLARI(True, False)
        Dim cmdCE As SqlCeCommand
        Dim cmd As New SqlClient.SqlCommand
        Dim myRD As SqlCeDataReader
        Dim myRD2 As SqlDataReader

        SendNewBarcodesToServer = False

        boolOnline = False
        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                Return SendNewBarcodesToServer
            End If
            boolOnline = True
        End If
        cmd.Connection = dbConn

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE

        bFound = True
        cmdCE.CommandText = "SELECT bar_RECno FROM BARKOD_TANIMLARI WHERE bTransfer = 2 "
        myRD = cmdCE.ExecuteReader
        Dim sqlTrans As SqlClient.SqlTransaction
        While myRD.Read
            cBarkod = New clsBARKOD_TANIMLARI(True, False)
            cBarkod.bar_RECno = myRD.Item("bar_RECno")
            ' The full local record is loaded from its local record number before the server is
            ' checked for the same barcode.
            cBarkod.Select_Local()

            bFound = False
            cmd.Parameters.Clear()
            cmd.Parameters.Add(New SqlParameter("@bar_kodu", Trim(cBarkod.bar_kodu)))
            ' The server is matched by the trimmed barcode text, not by record number; TOP 1 reads
            ' only the first match.
            cmd.CommandText = "SELECT TOP 1 bar_RECno FROM BARKOD_TANIMLARI WHERE bar_kodu = @bar_kodu"
            myRD2 = cmd.ExecuteReader
            If myRD2.Read Then
                bFound = True
                cBarkod.bar_RECno = IfDBNull(myRD2.Item("bar_RECno"), 0)
            End If
            myRD2.Close()

            If Not bFound Then
                cBarkod.bar_RECno = 0
                ' From here on, any error in this or later passes of the loop goes to hata2. That
                ' path rolls back an upload not yet committed and returns False with no message.
                On Error GoTo hata2
                ' Each barcode is committed separately, so uploads that succeeded earlier stay on
                ' the server if a later one fails.
                sqlTrans = dbConn.BeginTransaction(IsolationLevel.ReadUncommitted)
                cBarkod.UploadToServer(sqlTrans)
                sqlTrans.Commit()
                ' Setting sqlTrans to Nothing after the commit keeps hata2 from rolling back a
                ' transaction that has already been committed.
                sqlTrans = Nothing
                ' The local record number is restored so the UPDATE below flags the row that was
                ' read.
                cBarkod.bar_RECno = myRD.Item("bar_RECno")
            Else
                ' Every local row with this barcode is deleted before the server's record is
                ' fetched and inserted locally with bar_RECno 0.
                cmdCE.Parameters.Clear()
                cmdCE.Parameters.Add(New SqlCeParameter("@bar_kodu", If(cBarkod.bar_kodu, "")))
                cmdCE.CommandText = "DELETE FROM BARKOD_TANIMLARI WHERE bar_kodu=@bar_kodu"
                cmdCE.ExecuteNonQuery()
                cmdCE.Parameters.Clear()

                cBarkod.Select_Online()
                cBarkod.bar_RECno = 0
                cBarkod.Insert_Local()
            End If

            ' After an upload cBarkod holds the local bar_RECno read at the top of the loop again;
            ' after a local insert it holds the new record's number.
            cmdCE.CommandText = "UPDATE BARKOD_TANIMLARI SET bTransfer = 1 WHERE bTransfer = 2 AND bar_RECno = " & cBarkod.bar_RECno & ""
            cmdCE.ExecuteNonQuery()
        End While
        myRD.Close()
        myRD.Dispose()
        cmdCE.Dispose()

        ' The connection is closed only when this call opened it.
        If boolOnline Then StopDBConn()

        Return True

        Exit Function
' Rolls back only an upload not yet committed, while the server connection is still open, and
' shows no message.
hata2:
        If myRD IsNot Nothing AndAlso Not myRD.IsClosed Then myRD.Close()
        If sqlTrans IsNot Nothing AndAlso cmd.Connection.State = ConnectionState.Open Then
            sqlTrans.Rollback()
        End If
        If boolOnline Then StopDBConn()
        Exit Function
' Shows the error number and text, closes the local reader and any connection this call opened,
' and returns False.
hata:
        If myRD IsNot Nothing AndAlso Not myRD.IsClosed Then myRD.Close()
        If boolOnline Then StopDBConn()
        MsgBox("(SendNewBarcodesToServer) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Adds a signed amount to one local balance row. For example, meblag 150 adds 150 to E and to
    ''' mIslemBakiye, while meblag -40 adds 40 to F and subtracts 40 from mIslemBakiye. Zero takes
    ''' the second branch and changes nothing. A code with no row is not inserted, so nothing
    ''' changes for it.
    ''' </summary>
    Public Sub UpdateLocalCariBakiye(ByVal cari_kod As String, ByVal meblag As Double)
        On Error GoTo hata

        Dim cmdCE As New SqlCeCommand
        ' The local table is checked before the update so the UPDATE has a table to run against.
        Create_CARI_HESAPLAR_BAKIYE(False)

        cmdCE.Connection = dbConnCE
        cmdCE.Parameters.Add(New SqlCeParameter("@cari_kod", If(cari_kod, "")))
        If meblag > 0 Then
            cmdCE.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET E=E + " & CommaToPoint(meblag) & ",mIslemBakiye = mIslemBakiye + " & CommaToPoint(meblag) & " WHERE cari_kod = @cari_kod"
        Else
            cmdCE.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET F=F + " & CommaToPoint(Math.Abs(meblag)) & ",mIslemBakiye = mIslemBakiye + " & CommaToPoint(meblag) & " WHERE cari_kod = @cari_kod"
        End If

        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()

        Exit Sub
hata:
        MsgBox("(UpdateLocalCariBakiye) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    'SERVER TARAFINDA CUSTOM DATA OLUŞTURMA
    Public Sub Create_CustomData_OdemePlani()
        ' Makes sure the server's mye_CustomFields has six rows, Iskonto1 to Iskonto6, for TableID
        ' 72. Each field is checked separately and inserted with FieldType 1 only if missing, so
        ' repeated calls add no duplicates.
        On Error GoTo hata

        Dim cmd As New SqlClient.SqlCommand
        Dim DBConnOpenedFlag As Boolean = False
        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzaksunucu bağlantısı kurulamadı!")
                Exit Sub
            End If
            DBConnOpenedFlag = True
        End If
        cmd.Connection = dbConn
        cmd.CommandText = "SELECT *  FROM mye_CustomFields WHERE (TableID = 72) AND (FieldName = 'Iskonto1')"
        Dim myRD As SqlClient.SqlDataReader = cmd.ExecuteReader
        If Not myRD.Read Then
            ' The reader is closed before the INSERT because the same command and connection
            ' cannot execute while its reader is still open.
            myRD.Close()
            cmd.CommandText = "INSERT INTO mye_CustomFields (TableID,FieldName,FieldType) VALUES (72,'Iskonto1',1)"
            cmd.ExecuteNonQuery()
        Else
            myRD.Close()
        End If

        cmd.CommandText = "SELECT *  FROM mye_CustomFields WHERE (TableID = 72) AND (FieldName = 'Iskonto2')"
        myRD = cmd.ExecuteReader
        If Not myRD.Read Then
            myRD.Close()
            cmd.CommandText = "INSERT INTO mye_CustomFields (TableID,FieldName,FieldType) VALUES (72,'Iskonto2',1)"
            cmd.ExecuteNonQuery()
        Else
            myRD.Close()
        End If

        cmd.CommandText = "SELECT *  FROM mye_CustomFields WHERE (TableID = 72) AND (FieldName = 'Iskonto3')"
        myRD = cmd.ExecuteReader
        If Not myRD.Read Then
            myRD.Close()
            cmd.CommandText = "INSERT INTO mye_CustomFields (TableID,FieldName,FieldType) VALUES (72,'Iskonto3',1)"
            cmd.ExecuteNonQuery()
        Else
            myRD.Close()
        End If

        cmd.CommandText = "SELECT *  FROM mye_CustomFields WHERE (TableID = 72) AND (FieldName = 'Iskonto4')"
        myRD = cmd.ExecuteReader
        If Not myRD.Read Then
            myRD.Close()
            cmd.CommandText = "INSERT INTO mye_CustomFields (TableID,FieldName,FieldType) VALUES (72,'Iskonto4',1)"
            cmd.ExecuteNonQuery()
        Else
            myRD.Close()
        End If

        cmd.CommandText = "SELECT *  FROM mye_CustomFields WHERE (TableID = 72) AND (FieldName = 'Iskonto5')"
        myRD = cmd.ExecuteReader
        If Not myRD.Read Then
            myRD.Close()
            cmd.CommandText = "INSERT INTO mye_CustomFields (TableID,FieldName,FieldType) VALUES (72,'Iskonto5',1)"
            cmd.ExecuteNonQuery()
        Else
            myRD.Close()
        End If

        cmd.CommandText = "SELECT *  FROM mye_CustomFields WHERE (TableID = 72) AND (FieldName = 'Iskonto6')"
        myRD = cmd.ExecuteReader
        If Not myRD.Read Then
            myRD.Close()
            cmd.CommandText = "INSERT INTO mye_CustomFields (TableID,FieldName,FieldType) VALUES (72,'Iskonto6',1)"
            cmd.ExecuteNonQuery()
        Else
            myRD.Close()
        End If

        ' The server connection is released only if this routine opened it; a connection that was
        ' already open stays open for the caller.
        If DBConnOpenedFlag Then StopDBConn()
        Exit Sub
' On an error, fields inserted before the failure remain, since no transaction is used. A
' connection this routine opened is closed and the error is shown.
hata:
        If DBConnOpenedFlag Then StopDBConn()
        MsgBox("(Create_CustomData_OdemePlani) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

End Module
