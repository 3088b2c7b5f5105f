' Keeps local order and route data in step with stock movements, moving data between the local SQL
' Server CE connection dbConnCE and the remote SQL Server connection dbConn.
' SipSevkTesMiktarlariniGuncelle adds the quantities of a saved document's stock movements into
' the delivered quantities of the linked order rows and their per-size rows, marking each row it
' touches with bTransfer = -2. UpdateRoute reads each customer address's last movement date from
' the server and inserts it into the local ROUTE table after calling Create_ROUTE(True).
' Create_CARI_HAREKETLER makes sure the local CARI_HAREKETLER table exists, and GetStokBakiye
' returns a stock balance, either online through server functions or offline from the local
' STOKBAKIYE table. Errors are shown with MsgBox, and success is reported through return values.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Module modDatabase


    ''' <summary>
    ''' The document is found by its series and sequence number, and the branch is chosen by
    ''' AnaEvrakTuru. AmbarFisi works on DEPOLAR_ARASI_SIPARISLER with a fixed evraktip of 2 and 'B'
    ''' size rows. Irsaliye and Fatura work on SIPARISLER, with the evraktip taken from
    ''' Sekille_STOK_HAREKETLERI and 'P' size rows. Only order rows with bTransfer &lt; 0 are
    ''' matched. Quantities are added rather than set, so every call adds the document's amounts
    ''' again.
    ''' </summary>
    Public Sub SipSevkTesMiktarlariniGuncelle(ByVal AnaEvrakTuru As typAnaEvrakTuru, ByVal EvrakTuru As typEvrakTuru, ByVal EvrakSeri As String, ByVal EvrakSiraNo As Long)
        ' Any failure jumps to Hata. Updates that already ran are not undone here.
        On Error GoTo Hata
        Dim cmd1 As SqlCeCommand
        Dim cmd2 As SqlCeCommand
        Dim cmd3 As SqlCeCommand
        Dim cmd4 As SqlCeCommand
        ' This object is used for its sth_evraktip, which Sekille_STOK_HAREKETLERI fills for
        ' EvrakTuru in the Irsaliye and Fatura branches.
        Dim STOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")

        ' The method exits only when both parts are empty. A document with an empty series but a
        ' non-zero sequence number is still processed.
        If EvrakSeri = "" And EvrakSiraNo = 0 Then Exit Sub

        Dim reader1 As SqlCeDataReader
        Dim reader2 As SqlCeDataReader
        Dim reader3 As SqlCeDataReader
        Dim readercmd1 As SqlCeCommand

        If AnaEvrakTuru = typAnaEvrakTuru.AmbarFisi Then
            cmd1 = New SqlCeCommand
            cmd1.Connection = dbConnCE

            readercmd1 = New SqlCeCommand
            readercmd1.Connection = dbConnCE
            ' Each movement is joined to its inter-depot order row through
            ' sth_subesip_recid_recno. The series is bound as a parameter, while the sequence
            ' number is concatenated as a number.
            readercmd1.CommandText = "SELECT S.sth_RECno,S.sth_miktar,D.ssip_RECno,D.ssip_teslim_miktar FROM STOK_HAREKETLERI S INNER JOIN "
            readercmd1.CommandText &= " DEPOLAR_ARASI_SIPARISLER D ON S.sth_subesip_recid_recno = D.ssip_RECno "
            readercmd1.CommandText &= " WHERE D.bTransfer <0 AND S.sth_evraktip = " & 2 & " AND S.sth_evrakno_seri = @seri AND S.sth_evrakno_sira = " & EvrakSiraNo
            readercmd1.Parameters.Add(New SqlCeParameter("@seri", EvrakSeri))
            reader1 = readercmd1.ExecuteReader()
            ' Each movement adds its sth_miktar to its order row. For example, an order row
            ' already delivered 5 that meets a movement of 3 ends at 8, with bTransfer set to -2.
            While reader1.Read
                cmd1 = New SqlCeCommand
                cmd1.Connection = dbConnCE
                ' A null quantity becomes 0, so the row is still marked -2 but its amount is
                ' unchanged. A null ssip_RECno becomes 0 and targets ssip_RECno = 0.
                cmd1.CommandText = "UPDATE DEPOLAR_ARASI_SIPARISLER SET bTransfer = -2, ssip_teslim_miktar = ssip_teslim_miktar + " & CommaToPoint(CDbl(IfDBNull(reader1.Item("sth_miktar"), 0))) & " WHERE ssip_RECno = " & IfDBNull(reader1.Item("ssip_RECno"), 0)
                cmd1.ExecuteNonQuery()

                'Beden mikterlarini guncelle
                cmd3 = New SqlCeCommand
                cmd3.Connection = dbConnCE
                ' The movement's size rows are the 'S' rows keyed by sth_RECno. Each row carries a
                ' size number and the quantity moved for that size.
                cmd3.CommandText = "SELECT BdnHar_BedenNo,BdnHar_HarGor FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & IfDBNull(reader1.Item("sth_RECno"), 0)
                reader3 = cmd3.ExecuteReader()
                ' Every size row of the stock movement is read and carried into the order's per-size
                ' delivered quantity.
                While reader3.Read
                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE
                    ' The order's row for the same size is a 'B' row keyed by the order RECno.
                    ' Only the first row returned is updated, by its MID.
                    cmd2.CommandText = "SELECT MID,BdnHar_RECno,BdnHar_TesMik FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'B' AND BdnHar_DRECid_RECno = " & IfDBNull(reader1.Item("ssip_RECno"), 0) & " AND BdnHar_BedenNo = " & IfDBNull(reader3.Item("BdnHar_BedenNo"), 0)
                    reader2 = cmd2.ExecuteReader()
                    If reader2.Read Then
                        ' cmd1 already ran the order update, so its text is replaced here and the
                        ' same command object runs the size update.
                        cmd1.CommandText = "UPDATE BEDEN_HAREKETLERI SET bTransfer = -2,BdnHar_TesMik = BdnHar_TesMik + " & CommaToPoint(CDbl(IfDBNull(reader3.Item("BdnHar_HarGor"), 0))) & " WHERE MID = " & IfDBNull(reader2.Item("MID"), 0)
                        cmd1.ExecuteNonQuery()
                    End If
                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()
                End While
                reader3.Close()
                reader3.Dispose()
                cmd3.Dispose()

                ' cmd1 is disposed once per movement, and a new command is created at the top of
                ' the next iteration.
                cmd1.Dispose()
            End While
            reader1.Close()
            reader1.Dispose()
            readercmd1.Dispose()
        End If

        ' Same steps as the AmbarFisi branch, but orders come from SIPARISLER through
        ' sth_sip_recid_recno, and the evraktip is taken from the object Sekille_STOK_HAREKETLERI
        ' returned.
        If AnaEvrakTuru = typAnaEvrakTuru.Irsaliye Then
            cmd1 = New SqlCeCommand
            cmd1.Connection = dbConnCE
            STOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, STOK_HAREKETLERI)

            readercmd1 = New SqlCeCommand
            readercmd1.Connection = dbConnCE
            readercmd1.CommandText = "SELECT S.sth_RECno,S.sth_miktar,D.sip_RECno,D.sip_teslim_miktar FROM STOK_HAREKETLERI S INNER JOIN "
            readercmd1.CommandText &= " SIPARISLER D ON S.sth_sip_recid_recno = D.sip_RECno "
            readercmd1.CommandText &= " WHERE D.bTransfer <0 AND S.sth_evraktip = " & STOK_HAREKETLERI.sth_evraktip & " AND S.sth_evrakno_seri = @seri AND S.sth_evrakno_sira = " & EvrakSiraNo
            readercmd1.Parameters.Add(New SqlCeParameter("@seri", EvrakSeri))
            reader1 = readercmd1.ExecuteReader()
            While reader1.Read
                cmd1 = New SqlCeCommand
                cmd1.Connection = dbConnCE
                cmd1.CommandText = "UPDATE SIPARISLER SET bTransfer = -2,sip_teslim_miktar = sip_teslim_miktar + " & CommaToPoint(CDbl(IfDBNull(reader1.Item("sth_miktar"), 0))) & " WHERE sip_RECno = " & IfDBNull(reader1.Item("sip_RECno"), 0)
                cmd1.ExecuteNonQuery()

                'Beden mikterlarini guncelle
                cmd3 = New SqlCeCommand
                cmd3.Connection = dbConnCE
                cmd3.CommandText = "SELECT BdnHar_BedenNo,BdnHar_HarGor FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & IfDBNull(reader1.Item("sth_RECno"), 0)
                reader3 = cmd3.ExecuteReader()
                While reader3.Read
                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE
                    ' Order size rows in SIPARISLER are typed 'P', not 'B' as in the inter-depot
                    ' branch.
                    cmd2.CommandText = "SELECT MID,BdnHar_RECno,BdnHar_TesMik FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = " & IfDBNull(reader1.Item("sip_RECno"), 0) & " AND BdnHar_BedenNo = " & IfDBNull(reader3.Item("BdnHar_BedenNo"), 0)
                    reader2 = cmd2.ExecuteReader()
                    If reader2.Read Then
                        cmd1.CommandText = "UPDATE BEDEN_HAREKETLERI SET bTransfer = -2,BdnHar_TesMik = BdnHar_TesMik + " & CommaToPoint(CDbl(IfDBNull(reader3.Item("BdnHar_HarGor"), 0))) & " WHERE MID = " & IfDBNull(reader2.Item("MID"), 0)
                        cmd1.ExecuteNonQuery()
                    End If
                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()
                End While
                reader3.Close()
                reader3.Dispose()
                cmd3.Dispose()

                cmd1.Dispose()
            End While
            reader1.Close()
            reader1.Dispose()
            readercmd1.Dispose()
        End If

        'Fatura ise siparis tablosunda da teslim mikrlarını genet.
        If AnaEvrakTuru = typAnaEvrakTuru.Fatura Then
            cmd1 = New SqlCeCommand
            cmd1.Connection = dbConnCE
            ' From here the Fatura branch runs the same queries as Irsaliye. Only the EvrakTuru
            ' given to Sekille_STOK_HAREKETLERI, and so the evraktip filter, differs.
            STOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, STOK_HAREKETLERI)

            readercmd1 = New SqlCeCommand
            readercmd1.Connection = dbConnCE
            readercmd1.CommandText = "SELECT S.sth_RECno,S.sth_miktar,D.sip_RECno,D.sip_teslim_miktar FROM STOK_HAREKETLERI S INNER JOIN "
            readercmd1.CommandText &= " SIPARISLER D ON S.sth_sip_recid_recno = D.sip_RECno "
            readercmd1.CommandText &= " WHERE D.bTransfer <0 AND S.sth_evraktip = " & STOK_HAREKETLERI.sth_evraktip & " AND S.sth_evrakno_seri = @seri AND S.sth_evrakno_sira = " & EvrakSiraNo
            readercmd1.Parameters.Add(New SqlCeParameter("@seri", EvrakSeri))
            reader1 = readercmd1.ExecuteReader()
            While reader1.Read
                'Siparis mikterlarini guncelle
                cmd1 = New SqlCeCommand
                cmd1.Connection = dbConnCE
                cmd1.CommandText = "UPDATE SIPARISLER SET bTransfer = -2,sip_teslim_miktar = sip_teslim_miktar + " & CommaToPoint(CDbl(IfDBNull(reader1.Item("sth_miktar"), 0))) & " WHERE sip_RECno = " & IfDBNull(reader1.Item("sip_RECno"), 0)
                cmd1.ExecuteNonQuery()

                'Beden mikterlarini guncelle
                cmd3 = New SqlCeCommand
                cmd3.Connection = dbConnCE
                cmd3.CommandText = "SELECT BdnHar_BedenNo,BdnHar_HarGor FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & IfDBNull(reader1.Item("sth_RECno"), 0)
                reader3 = cmd3.ExecuteReader()
                While reader3.Read
                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE
                    cmd2.CommandText = "SELECT MID,BdnHar_RECno,BdnHar_TesMik FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = " & IfDBNull(reader1.Item("sip_RECno"), 0) & " AND BdnHar_BedenNo = " & IfDBNull(reader3.Item("BdnHar_BedenNo"), 0)
                    reader2 = cmd2.ExecuteReader()
                    If reader2.Read Then
                        cmd1.CommandText = "UPDATE BEDEN_HAREKETLERI SET bTransfer = -2,BdnHar_TesMik = BdnHar_TesMik + " & CommaToPoint(CDbl(IfDBNull(reader3.Item("BdnHar_HarGor"), 0))) & " WHERE MID = " & IfDBNull(reader2.Item("MID"), 0)
                        cmd1.ExecuteNonQuery()
                    End If
                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()
                End While
                reader3.Close()
                reader3.Dispose()
                cmd3.Dispose()

                cmd1.Dispose()
            End While
            reader1.Close()
            reader1.Dispose()
            readercmd1.Dispose()
        End If
        ' Keeps the normal path from falling into the error handler.
        Exit Sub

' Only readers that were actually opened are closed, because unassigned ones are still Nothing.
' Commands are not disposed, and the method ends after the message without retrying.
Hata:
        If reader1 IsNot Nothing Then reader1.Close()
        If reader2 IsNot Nothing Then reader2.Close()
        If reader3 IsNot Nothing Then reader3.Close()
        MsgBox("(SipSevkTesMiktarlariniGuncelle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Returns True after copying rows, and False if the server connection cannot be opened or any
    ''' step fails. bWasDBConnOpen becomes True only when this function opened dbConn, so only then
    ''' does it close it. A connection that was already open is left open.
    ''' </summary>
    Public Function UpdateRoute() As Boolean
        On Error GoTo Hata
        Dim ADOCmd1 As New SqlClient.SqlCommand
        Dim cmd1 As New SqlCeCommand
        Dim bWasDBConnOpen As Boolean = False
        Dim reader1 As SqlCeDataReader
        Dim reader2 As SqlDataReader
        Dim extraWhereSql As String
        Dim bRetVal As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbInformation)
                Return bRetVal
            Else
                bWasDBConnOpen = True
            End If
        End If
        ' ROUTE is prepared through Create_ROUTE(True) before any server rows are read.
        Create_ROUTE(True)

        extraWhereSql = ""
        ' The representative filter is added only when a code is set. "WHERE 1=1" lets the
        ' optional AND clause be appended without changing the query shape.
        If glb_CariSevkiyatTemsilciKodu <> "" Then
            extraWhereSql &= " AND CARI_HESAP_ADRESLERI.adr_temsilci_kodu=@temsilci "
            ADOCmd1.Parameters.Add(New SqlParameter("@temsilci", glb_CariSevkiyatTemsilciKodu))
        End If

        ADOCmd1.Connection = dbConn
        ' The subquery takes each customer and address's last movement date. Joining back on that
        ' date, with DISTINCT, leaves one row per last date, representative, customer and address.
        ' Movements join customers by code and address number, so each address is paired only with
        ' its own last date.
        ADOCmd1.CommandText = "SELECT DISTINCT " & _
                              "              STOK_HAREKETLERI.sth_tarih rut_son_ziyaret_tarihi, " & _
                              "CARI_HESAP_ADRESLERI.adr_temsilci_kodu as rut_temsilci_kodu, " & _
                              "CARI_HESAP_ADRESLERI.adr_cari_kod as rut_cari_kod,  " & _
                              " CARI_HESAP_ADRESLERI.adr_adres_no as rut_cari_hesap_adres_no " & _
                              "   FROM         CARI_HESAP_ADRESLERI INNER JOIN " & _
                              "                        CARI_HESAPLAR ON CARI_HESAP_ADRESLERI.adr_cari_kod = CARI_HESAPLAR.cari_kod INNER JOIN " & _
                              "                        STOK_HAREKETLERI ON STOK_HAREKETLERI.sth_cari_kodu = CARI_HESAPLAR.cari_kod AND STOK_HAREKETLERI.sth_adres_no = CARI_HESAP_ADRESLERI.adr_adres_no INNER JOIN " & _
                              "                            (SELECT     MAX(sth_tarih) AS tarih, sth_cari_kodu, sth_adres_no  " & _
                              "FROM STOK_HAREKETLERI  " & _
                              "                                GROUP BY sth_cari_kodu, sth_adres_no) XXX ON XXX.sth_cari_kodu = STOK_HAREKETLERI.sth_cari_kodu AND " & _
                              "  XXX.tarih = STOK_HAREKETLERI.sth_tarih And XXX.sth_adres_no = STOK_HAREKETLERI.sth_adres_no    " & _
                              " WHERE 1=1 " & extraWhereSql & _
                              "     ORDER BY CARI_HESAP_ADRESLERI.adr_cari_kod"

        reader2 = ADOCmd1.ExecuteReader
        cmd1.Connection = dbConnCE
        ' The address number is selected but not inserted. Rows for different addresses of one
        ' customer therefore reach ROUTE with only date, representative and customer.
        While reader2.Read
            ' A progress counter shared through a global. It is incremented per row and is not
            ' reset here.
            glb_ProsesActiveRecord += 1
            ' cmd1 is reused for every row, so its parameters are cleared before the two new ones
            ' are added.
            cmd1.Parameters.Clear()
            ' A null date becomes 1 January 1900 and is embedded as text by SQLDateTime. The
            ' representative and customer are bound as parameters, and a null becomes an empty
            ' string.
            cmd1.CommandText = "INSERT INTO ROUTE (rut_son_ziyaret_tarihi,rut_temsilci_kodu,rut_cari_kod) VALUES (" & SQLDateTime(CDate(IfDBNull(reader2.Item("rut_son_ziyaret_tarihi"), DateSerial(1900, 1, 1)))) & ",@temsilci,@cari)"
            cmd1.Parameters.Add(New SqlCeParameter("@temsilci", IfDBNull(reader2.Item("rut_temsilci_kodu"), "")))
            cmd1.Parameters.Add(New SqlCeParameter("@cari", IfDBNull(reader2.Item("rut_cari_kod"), "")))
            cmd1.ExecuteNonQuery()
            ' Lets pending UI events run. glb_ProsesCanceled is checked after each insert, so
            ' cancelling stops after the current row. Rows already inserted stay, and the function
            ' still returns True.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        reader2.Close()
        cmd1.Dispose()

        If bWasDBConnOpen Then StopDBConn()
        UpdateRoute = True
        Exit Function
Hata:
        If reader1 IsNot Nothing Then reader1.Close()
        If reader2 IsNot Nothing Then reader2.Close()
        ' Closes the server connection only if this function opened it, then returns False through
        ' bRetVal.
        If bWasDBConnOpen Then StopDBConn()
        MsgBox("(UpdateRoute) Hata:" & Err.Number & "-" & Err.Description)
        UpdateRoute = bRetVal
    End Function

    ''' <summary>
    ''' Only displays the current Err number and description with the given function name. It
    ''' neither raises nor clears the error and returns no value, so it is meaningful only right
    ''' after an error has set Err.
    ''' </summary>
    Public Function RaiseError(ByVal sFunctionName As String)
        MsgBox("HATA:(" & sFunctionName & ") " & Err.Number & " - " & Err.Description)
    End Function

    ''' <summary>
    ''' Returns True when the table exists or was created, and False on any error. Passing True
    ''' drops an existing table and its data before recreating it.
    ''' </summary>
    Public Function Create_CARI_HAREKETLER(Optional ByVal bForceDropTable As Boolean = False) As Boolean
        On Error GoTo Hata
        Dim bTableIsAlreadyCreated As Boolean
        Dim cmd1 As SqlCeCommand
        Dim bReturnValue As Boolean = False
        bTableIsAlreadyCreated = False
        cmd1 = New SqlCeCommand
        cmd1.Connection = dbConnCE
        ' Any row returned means a table with this name already exists.
        cmd1.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_HAREKETLER'"
        Dim reader1 As SqlCeDataReader = cmd1.ExecuteReader
        If reader1.Read Then
            bTableIsAlreadyCreated = True
        End If
        reader1.Close()
        reader1.Dispose()

        If bForceDropTable Then
            If bTableIsAlreadyCreated Then
                cmd1.CommandText = "DROP TABLE CARI_HAREKETLER"
                cmd1.ExecuteNonQuery()
                bTableIsAlreadyCreated = False
            End If
        End If

        If bTableIsAlreadyCreated = False Then
            ' MID is an identity primary key starting at 1, and text and number columns default to
            ' empty or 0.
            cmd1.CommandText = "CREATE TABLE CARI_HAREKETLER (MID INT IDENTITY(1,1)  PRIMARY KEY ,car_kod nVARCHAR(25) DEFAULT '',car_tarih DATETIME,car_islem nVARCHAR(50) DEFAULT '',car_tutar FLOAT DEFAULT 0,car_aciklama nVARCHAR(40) DEFAULT '',car_serino nVARCHAR(4) DEFAULT '',car_sirano INT DEFAULT 0,car_satici_kod nVARCHAR(25) DEFAULT '',car_carhar_refid INT DEFAULT 0)"
            cmd1.ExecuteNonQuery()
            ' Indexes are built only when the table was created in this call, not when it already
            ' existed.
            CreateIndex_CARI_HAREKETLER()
        End If
        cmd1.Dispose()

        Create_CARI_HAREKETLER = True
        Exit Function
Hata:
        If reader1 IsNot Nothing Then reader1.Close()
        MsgBox("(Create_CARI_HESAPLAR_BAKIYE) Hata:" & Err.Number & "-" & Err.Description)
        Create_CARI_HAREKETLER = bReturnValue
    End Function

    ''' <summary>
    ''' Uses the server when either online setting is 1, otherwise the local STOKBAKIYE table. When
    ''' glb_sDepoList is set, it sums over that comma-separated list of depots and ignores dep_no.
    ''' Exceptions in either path are swallowed, so a failure returns 0. A failed server connection
    ''' also returns 0 after the message.
    ''' </summary>
    Public Function GetStokBakiye(ByVal dep_no As Long, ByVal sto_kod As String) As Double
        Dim cmd As SqlCeCommand
        Dim iStokMiktar As Double
        Dim bWasDBConnOpen As Boolean = False
        Dim ADOCmd1 As SqlClient.SqlCommand
        Dim Depolist As ArrayList
        Dim k As Integer
        Dim DepoListStr As String
        Dim DepoListStrMikroBEL As String
        If glb_OnlineStokKartlari = 1 Or glb_bStokDurumuHerZamanOnline = 1 Then 'Online
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbInformation)
                    Exit Function
                Else
                    bWasDBConnOpen = True
                End If
            End If

            ' On any exception the balance stays 0, and Finally still closes a connection this
            ' call opened.
            Try
                ADOCmd1 = New SqlClient.SqlCommand
                ADOCmd1.Connection = dbConn

                If Trim(glb_sDepoList) <> "" Then
                    Depolist = New ArrayList
                    Depolist.AddRange(Split(glb_sDepoList, ","))

                    For k = 0 To Depolist.Count - 1
                        DepoListStr &= "'" & Depolist(k) & "'"
                        If Depolist.Count - 1 <> k Then DepoListStr &= ","
                    Next
                    ' The whole comma-separated list is passed as one @depolar parameter, and the
                    ' server function does the splitting.
                    ADOCmd1.CommandText = "SELECT dbo.fn_DepolardakiMiktar(@sto_kod,@depolar,'18991230') as mMiktar"
                    ADOCmd1.Parameters.Add(New SqlParameter("@sto_kod", sto_kod))
                    ADOCmd1.Parameters.Add(New SqlParameter("@depolar", glb_sDepoList))
                    iStokMiktar = CDbl(IfDBNull(ADOCmd1.ExecuteScalar, 0))
                Else
                    ' The single depot number is embedded in the SQL as a quoted literal, while
                    ' the stock code is a parameter.
                    ADOCmd1.CommandText = "SELECT dbo.fn_DepodakiMiktar(@sto_kod, '" & dep_no & "','18991230') as mMiktar "
                    ADOCmd1.Parameters.Add(New SqlParameter("@sto_kod", sto_kod))
                    iStokMiktar = CDbl(IfDBNull(ADOCmd1.ExecuteScalar, 0))

                End If
            Catch ex As Exception

            Finally
                If bWasDBConnOpen Then StopDBConn()
            End Try
        Else 'Offline

            Try
                cmd = New SqlCeCommand
                cmd.Connection = dbConnCE
                ' One parameter is added per depot. For example, "1,3" becomes "@dep0,@dep1" with
                ' the values "1" and "3" inside the IN list.
                If Trim(glb_sDepoList) <> "" Then
                    Depolist = New ArrayList
                    Depolist.AddRange(Split(glb_sDepoList, ","))

                    For k = 0 To Depolist.Count - 1
                        DepoListStrMikroBEL &= "@dep" & k
                        cmd.Parameters.Add(New SqlCeParameter("@dep" & k, Depolist(k)))

                        If Depolist.Count - 1 <> k Then DepoListStrMikroBEL &= ","
                    Next
                    cmd.CommandText = "SELECT SUM(sto_miktar) as X FROM STOKBAKIYE WHERE sto_kod=@sto_kod AND sto_dep_no IN (" & DepoListStrMikroBEL & ")"
                    cmd.Parameters.Add(New SqlCeParameter("@sto_kod", sto_kod))
                    ' SUM over no matching rows yields NULL, which becomes 0.
                    iStokMiktar = CDbl(IfDBNull(cmd.ExecuteScalar, 0))

                Else
                    ' With a single depot, ExecuteScalar takes sto_miktar from the first matching
                    ' row only.
                    cmd.CommandText = "SELECT sto_miktar FROM STOKBAKIYE WHERE sto_kod=@sto_kod AND sto_dep_no = " & dep_no & ""
                    cmd.Parameters.Add(New SqlCeParameter("@sto_kod", sto_kod))
                    iStokMiktar = CDbl(IfDBNull(cmd.ExecuteScalar, 0))

                End If
            Catch ex As Exception

            Finally
                ' Disposes the local command on success and on failure.
                cmd.Dispose()
            End Try
        End If
        ' Rounds to two decimals by formatting and parsing back under the current culture. For
        ' example, 1234.567 becomes "1,234.57" in a culture using comma grouping, and then
        ' 1234.57.
        GetStokBakiye = CDbl(Format(iStokMiktar, "#,##0.00"))
    End Function

End Module
