' Helpers for customer, document-number, currency and tax lookups, working over two connections:
' `dbConn` for the SQL Server tables and `dbConnCE` for the local SQL Server Compact tables.
' Number generators read the current maximum from a table and build the next value from it. The
' tax lookups share `glb_VergiList`, which is filled on first use and then searched linearly. The
' stock helpers first read all matching movement rows into a list and close the reader, and only
' then call `StokBakiyeGuncelle` for each row. Most functions return their type's default value
' (0, Nothing) after showing a message box when a call fails.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Math

Partial Module modDatabase


    ''' <summary>
    ''' Returns the next sequence number for a document type and series, as the highest
    ''' `cha_evrakno_sira` plus one, or 1 when no row exists yet. For example, series "A" with a
    ''' highest number of 41 gives 42. The series is trimmed before matching, so " A " and "A" count
    ''' as the same series.
    ''' </summary>
    Public Function GetNTEvrakSiraNo(ByVal sEvrakSeri As String, ByVal cha_evrak_tip As Long) As Long

        On Error GoTo ilk_hata

        Dim cmdX As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim dbReader As SqlDataReader

        ' With `dbConn` closed the function returns 0 without querying, so callers cannot tell
        ' this apart from a failed lookup.
        If dbConn.State <> ConnectionState.Open Then Exit Function

        cmdX.Connection = dbConn
        With cmdX
            ' The CASE expression turns the NULL that MAX gives for an empty set into 1, so the
            ' reader always gets one row with a number.
            .CommandText = "SELECT sirano=(case when max(cha_evrakno_sira) is null then 1 else max(cha_evrakno_sira)+1 end)  FROM  CARI_HESAP_HAREKETLERI Where cha_evrak_tip = " & cha_evrak_tip & " AND cha_evrakno_seri = @seri"
            .Parameters.Add(New SqlClient.SqlParameter("@seri", Trim(sEvrakSeri)))
        End With

        dbReader = cmdX.ExecuteReader
        If dbReader.Read Then
            GetNTEvrakSiraNo = dbReader.Item("sirano")
        End If

        dbReader.Close()


        Exit Function

ilk_hata:
        ' After this message the function returns 0, the default Long.
        MsgBox("GetNTEvrakSiraNo: Evrak sıra no su bulunamadı!")

    End Function

    ''' <summary>
    ''' Renames a customer code in six local tables, one UPDATE after another in one transaction.
    ''' Returns 1 when all six ran, and 0 when the connection is closed or any statement fails; a
    ''' failure rolls back the UPDATEs that already ran.
    ''' </summary>
    Public Function Cari_Kod_Degistir(ByVal eski_cari_kod As String, ByVal yeni_cari_kod As String) As Long

        ' On any failed UPDATE, control jumps to the handler with `trX` set, so the rollback there
        ' can undo the statements that already ran.
        On Error GoTo ilk_hata

        Dim cmdX As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        Dim trX As SqlServerCe.SqlCeTransaction = Nothing
        trX = dbConnCE.BeginTransaction()
        cmdX.Connection = dbConnCE
        cmdX.Transaction = trX
        ' Both parameters are added once and reused by all six statements below; only
        ' `CommandText` changes between executions.
        cmdX.Parameters.Add(New SqlServerCe.SqlCeParameter("@yeni", yeni_cari_kod))
        cmdX.Parameters.Add(New SqlServerCe.SqlCeParameter("@eski", eski_cari_kod))
        With cmdX
            .CommandText = "UPDATE tbCari SET cari_kod = @yeni WHERE cari_kod = @eski"
        End With
        cmdX.ExecuteNonQuery()
        With cmdX
            .CommandText = "UPDATE tbCariAdres SET adr_cari_kod = @yeni WHERE adr_cari_kod = @eski"
        End With
        cmdX.ExecuteNonQuery()

        With cmdX
            .CommandText = "UPDATE tbCariYetkili SET mye_cari_kod = @yeni WHERE mye_cari_kod = @eski"
        End With
        cmdX.ExecuteNonQuery()

        With cmdX
            .CommandText = "UPDATE tbSatis SET cari_kod = @yeni WHERE cari_kod = @eski"
        End With
        cmdX.ExecuteNonQuery()

        With cmdX
            .CommandText = "UPDATE tbNakitTahsilat SET cari_kod = @yeni WHERE cari_kod = @eski"
        End With
        cmdX.ExecuteNonQuery()
        With cmdX
            .CommandText = "UPDATE tbCekSenet SET cari_kod = @yeni WHERE cari_kod = @eski"
        End With
        cmdX.ExecuteNonQuery()

        ' Commit runs only after all six UPDATEs have succeeded.
        trX.Commit()
        cmdX.Dispose()

        Cari_Kod_Degistir = 1

        Exit Function

ilk_hata:
        If Not trX Is Nothing Then trX.Rollback()
        ' `False` converts to 0 for the Long result.
        Cari_Kod_Degistir = False
        MsgBox("Cari_Kod_Degistir: Hata oluştu!")

    End Function

    ''' <summary>
    ''' Looks up a customer's `cari_recno` on the SQL Server side and returns 0 when the code does
    ''' not exist or `dbConn` is closed. If the code appears more than once, the first row read is
    ''' used.
    ''' </summary>
    Public Function GetCariSQLID(ByVal sCari_kod As String) As Long

        On Error GoTo ilk_hata

        Dim cmdX As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim dbReader As SqlDataReader

        If dbConn.State <> ConnectionState.Open Then Exit Function

        cmdX.Connection = dbConn
        cmdX.Parameters.Add(New SqlClient.SqlParameter("@kod", sCari_kod))
        With cmdX
            .CommandText = "SELECT count(*) as tane FROM  CARI_HESAPLAR Where cari_kod = @kod"
        End With
        dbReader = cmdX.ExecuteReader
        ' A COUNT query always returns exactly one row, so this `Read` needs no check.
        dbReader.Read()

        ' The count is checked first so that a missing customer returns 0 explicitly, before the
        ' second query runs.
        If dbReader.Item("tane") = 0 Then
            GetCariSQLID = 0
            If Not dbReader.IsClosed Then dbReader.Close()
            Exit Function
        Else
            ' The reader must be closed before `cmdX` is executed again on the same connection.
            If Not dbReader.IsClosed Then dbReader.Close()
        End If

        ' `@kod` is still attached to `cmdX`, so the second query reuses the same customer code.
        With cmdX
            .CommandText = "SELECT cari_recno as ID FROM  CARI_HESAPLAR Where cari_kod = @kod"
        End With
        dbReader = cmdX.ExecuteReader
        If dbReader.Read Then
            GetCariSQLID = dbReader.Item("ID")
        End If

        If Not dbReader.IsClosed Then dbReader.Close()

        Exit Function

ilk_hata:
        MsgBox("GetCariSQLID: Hata oluştu!")

    End Function
    ''' <summary>
    ''' Same two-step lookup as `GetCariSQLID`, but against the local `tbCari` table, returning
    ''' `nCariID`. It returns 0 when the code is missing or `dbConnCE` is closed.
    ''' </summary>
    Public Function GetCariCEID(ByVal sCari_kod As String) As Long

        On Error GoTo ilk_hata

        Dim cmdX As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        cmdX.Connection = dbConnCE
        cmdX.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", sCari_kod))
        With cmdX
            .CommandText = "SELECT count(*) as tane FROM  tbCari Where cari_kod = @kod"
        End With
        dbReader = cmdX.ExecuteReader
        dbReader.Read()
        If dbReader.Item("tane") = 0 Then
            GetCariCEID = 0
            If Not dbReader.IsClosed Then dbReader.Close()
            cmdX.Dispose()
            Exit Function
        Else
            If Not dbReader.IsClosed Then dbReader.Close()
        End If

        With cmdX
            .CommandText = "SELECT nCariID as ID FROM  tbCari Where cari_kod = @kod"
        End With
        dbReader = cmdX.ExecuteReader
        If dbReader.Read Then
            GetCariCEID = dbReader.Item("ID")
        End If

        If Not dbReader.IsClosed Then dbReader.Close()

        Exit Function

ilk_hata:
        MsgBox("GetCariCEID: Hata oluştu!")

    End Function

    ''' <summary>
    ''' Proposes the next customer code. It takes the highest `cari_kod` that starts with the
    ''' `StartCariKod` setting and passes it through `IncBelgeNo`.
    ''' </summary>
    Public Function GetSonaEklenecekCari() As String

        On Error GoTo ilk_hata

        Dim cmdX As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Dim sStartCari As String
        Dim sLastCode As String

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        ' The result is set to empty first, so an error later in the function still returns ""
        ' rather than Nothing.
        GetSonaEklenecekCari = ""

        sStartCari = GetSetting("StartCariKod", "")

        cmdX.Connection = dbConnCE
        ' MAX on this string column compares the codes as text, so the prefix's codes need equal
        ' widths for the highest code to be the highest number.
        cmdX.CommandText = "SELECT max(cari_kod) as son_kod FROM  tbCari Where cari_kod like @bas"
        cmdX.Parameters.Add(New SqlServerCe.SqlCeParameter("@bas", sStartCari & "%"))
        dbReader = cmdX.ExecuteReader
        If dbReader.Read Then
            ' When no code matches the prefix, MAX returns NULL; converting that NULL to a String
            ' raises an error, and the handler then shows its message and returns "".
            sLastCode = dbReader.Item("son_kod")

            GetSonaEklenecekCari = IncBelgeNo(sLastCode, False, False)
        End If
        If Not dbReader.IsClosed Then dbReader.Close()
        dbReader.Dispose()
        cmdX.Dispose()

        Exit Function

ilk_hata:
        ' The reader is checked for Nothing because an error can occur before `ExecuteReader` has
        ' assigned it.
        If Not dbReader Is Nothing AndAlso Not dbReader.IsClosed Then dbReader.Close()
        cmdX.Dispose()
        MsgBox("GetSonaEklenecekCari: Hata oluştu!")


    End Function

    ''' <summary>
    ''' Returns `cari_unvan1` for a customer code, or Nothing when no row matches. `On Error Resume
    ''' Next` suppresses every error here, including a closed connection, so failures also give
    ''' Nothing with no message.
    ''' </summary>
    Public Function GetCariIsim(ByVal cari_kod As String) As String

        On Error Resume Next

        Dim cmdX As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Dim sIsim As String

        cmdX.Connection = dbConnCE
        ' The code is matched with LIKE, so any `%` or `_` in `cari_kod` acts as a wildcard; with
        ' several matches, the first row read is used.
        cmdX.CommandText = "SELECT cari_unvan1 FROM tbCari WHERE cari_kod Like @kod"
        cmdX.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", cari_kod))
        dbReader = cmdX.ExecuteReader
        If dbReader.Read Then
            sIsim = dbReader.Item("cari_unvan1")
        End If

        dbReader.Close()
        dbReader.Dispose()
        cmdX.Dispose()

        Return sIsim
    End Function

    ''' <summary>
    ''' Builds the next payment-order reference. The prefix is `on_Bilgi` + "-000-000-" + the
    ''' current four-digit year + "-", followed by an eight-digit counter. The fixed parts are 14
    ''' characters long, so only a two-character `on_Bilgi` gives the 16-character prefix that the
    ''' LEFT(...,16) filter compares against.
    ''' </summary>
    Public Function GetREFNO(ByVal on_Bilgi As String) As String

        On Error GoTo ilk_hata

        Dim cmdX As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim dbReader As SqlDataReader
        Dim CCODE As Long

        If dbConn.State <> ConnectionState.Open Then Exit Function

        cmdX.Connection = dbConn
        With cmdX
            ' When no reference with this prefix exists, the query returns the prefix plus
            ' "00000000", so the first reference issued ends in 00000001.
            .CommandText = "declare @yil as sysname select @yil=@on_bilgi + '-000-000-' + substring( convert( nvarchar(4), year( getdate() )) ,1 ,4) + '-' SELECT REFNO=(case when max(sck_refno) is null then @yil+'00000000' else max(sck_refno) end) FROM ODEME_EMIRLERI where left(sck_refno,16)=@yil"
            .Parameters.Add(New SqlClient.SqlParameter("@on_bilgi", on_Bilgi))
        End With

        dbReader = cmdX.ExecuteReader
        If dbReader.Read Then
            GetREFNO = dbReader.Item("REFNO")

            ' The last eight characters are treated as the counter: "…00000041" becomes 42 and is
            ' written back as "00000042" after the 16-character prefix.
            CCODE = Val(Microsoft.VisualBasic.Right(GetREFNO, 8))
            CCODE = CCODE + 1

            ' Zero-padding the counter to eight digits keeps the references equal in length, so
            ' the text MAX in the query also picks the numerically highest counter.
            GetREFNO = Left(GetREFNO, 16) & Format(CCODE, "00000000")

        End If

        dbReader.Close()

        Exit Function

ilk_hata:
        MsgBox("GetNTEvrakSiraNo: Evrak sıra no su bulunamadı!")

    End Function
    ''' <summary>
    ''' Returns a SELECT that joins a sale header with its lines, stock items, customer and customer
    ''' address for one `nSatisID`, with the lines ordered by `nSatisSubID`.
    ''' </summary>
    Public Function GetSatisQuery(ByVal nSatisID As Long) As String

        ' Two values are derived in the SQL: `mMatrah` = `mAraToplam` − `mIskonto`, and
        ' `mTKDVTutar` = `mYekun` + `mIskonto` − `mAraToplam`. For example, a subtotal of 100, a
        ' discount of 10 and a total of 108 give a base of 90 and tax of 18. `nSatisID` is a Long,
        ' so concatenating it can only insert a number.
        GetSatisQuery = "SELECT tbSatis.nSatisID , tbSatis.nSatisTipi , tbSatis.dtTarih, tbSatis.depono1 , tbSatis.depono2 , tbSatis.sth_evrakno_seri, tbSatis.sth_evrakno_sira , tbSatis.sth_tip , tbSatis.sth_cins , tbSatis.sth_normal_iade , tbSatis.sth_evraktip , tbSatis.sth_plasiyer_kodu, tbSatis.sth_srm_merkezi, tbSatis.mAraToplam , tbSatis.mIskonto , tbSatis.mAltIndTutar , tbSatis.mYekun ,(tbSatis.mAraToplam - tbSatis.mIskonto) as mMatrah , (tbSatis.mYekun + tbSatis.mIskonto-tbSatis.mAraToplam) as mTKDVTutar,tbSatis.mTKdv1,tbSatis.mTKdv2,tbSatis.mTKdv3,tbSatis.mTKdv4,tbSatis.mTKdv5,tbSatis.mTKdv6,tbSatis.mTKdv7,tbSatis.mTKdv8,tbSatis.mTKdv9,tbSatis.mTKdv10, tbSatisSub.nSatisSubID , tbSatisSub.sth_stok_kod , tbSatisSub.sth_miktar , tbSatisSub.sth_fiyat , tbSatisSub.sth_tutar , tbSatisSub.sth_birim_pntr , tbSatisSub.Sayi , tbSatisSub.bTransfer , tbSatisSub.sth_proje_kodu, tbSatisSub.nVergiNo , tbSatisSub.mVergiTutar , tbSatisSub.mVergiYuzde , tbSatisSub.sBirim , tbSatisSub.sIskAciklama , tbSatisSub.mIskYuzde , tbSatisSub.mIskTutar,  tbSatisSub.mIskontoYuzde1,tbSatisSub.mIskontoYuzde2,tbSatisSub.mIskontoYuzde3,tbSatisSub.mIskontoYuzde4,tbSatisSub.mIskontoYuzde5,tbSatisSub.mIskontoYuzde6,  tbSatisSub.mIskonto1,tbSatisSub.mIskonto2,tbSatisSub.mIskonto3,tbSatisSub.mIskonto4,tbSatisSub.mIskonto5,tbSatisSub.mIskonto6, tbStok.sto_kod , tbStok.sto_isim ,tbStok.sto_kisa_ismi, tbCari.nCariID,tbCari.cari_RECno  ,tbCari.cari_kod ,tbCari.cari_unvan1 ,tbCari.cari_unvan2 ,tbCari.cari_vdaire_adi ,tbCari.cari_vdaire_no,tbCari.cari_fatura_adres_no,tbCari.cari_sevk_adres_no,tbCari.cari_satis_isk_kod ,tbCari.cari_bakiye , tbCari.islem_bakiye,tbCari.cari_bakiye + tbCari.islem_bakiye as mGuncelBakiye, tbCariAdres.adr_RECno, tbCariAdres.adr_cari_kod , tbCariAdres.adr_cadde , tbCariAdres.adr_sokak, tbCariAdres.adr_ilce, tbCariAdres.adr_il, tbCariAdres.adr_tel_bolge_kodu , tbCariAdres.adr_tel_no1 , tbCariAdres.adr_tel_no2 , tbCariAdres.adr_tel_faxno , tbCariAdres.adr_ozel_not,tbSatis.sAltIndAciklama as sGenelIndirim FROM tbSatis,tbSatisSub,tbCari,tbCariAdres,tbStok WHERE (tbSatis.nSatisID = tbSatisSub.nSatisID OR tbSatisSub.nSatisID IS NULL)  AND (tbSatisSub.sth_stok_kod=tbStok.sto_kod) AND (tbSatis.cari_kod=tbCari.cari_kod) AND (tbCari.cari_kod =tbCariAdres.adr_cari_kod OR tbCariAdres.adr_cari_kod IS NULL) AND tbSatis.nSatisID = " & nSatisID & " ORDER BY tbSatisSub.nSatisSubID"

    End Function
    ''' <summary>
    ''' Opens `frmInputPanel` with the text box's current number, and writes the entered value back
    ''' only when the panel closes with OK. The same TextBox instance is returned.
    ''' </summary>
    Public Function InputData(ByVal TextBox1 As System.Windows.Forms.TextBox) As System.Windows.Forms.TextBox

        Dim myInputData As New frmInputPanel

        With myInputData

            ' Non-numeric text is not passed, so the panel then opens with its own initial
            ' `Value`.
            If IsNumeric(TextBox1.Text) Then
                .Value = CDbl(TextBox1.Text)
            End If

            .FormInput()

            If .Result = MsgBoxResult.Ok Then
                TextBox1.Text = CStr(.Value)
            End If
            .Dispose()
        End With

        Return TextBox1

    End Function

    ''' <summary>
    ''' Reads stock movement rows chosen by `sFilter` and passes each one to `StokBakiyeGuncelle`.
    ''' `sFilter` is appended directly after "WHERE 1=1", so it must be empty or begin with a
    ''' condition such as " AND …".
    ''' </summary>
    Public Function BeforStokBakiyeGuncelle(ByVal sFilter As String, ByVal bFatura As Boolean)

        Dim cmdX As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand
        Dim arlStokMiktar As ArrayList = New ArrayList
        Dim lRowCount As Long
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim rStokMiktar As StokMiktar = Nothing
        Dim bStokVar As Boolean = False

        cmdX.Connection = dbConnCE

        If bFatura Then
            cmdX.CommandText = "SELECT sth_miktar, sth_stok_kod, sth_cikis_depo_no, sth_giris_depo_no, sth_tip FROM STOK_HAREKETLERI WHERE 1=1 " & sFilter & ""
        Else
            cmdX.CommandText = "SELECT     sth_miktar,sth_stok_kod,sth_cikis_depo_no,sth_giris_depo_no,sth_tip  FROM         STOK_HAREKETLERI WHERE 1 = 1 " & sFilter & ""
        End If

        ' All rows are collected into `arlStokMiktar` and the reader is closed before any
        ' `StokBakiyeGuncelle` call, so those calls run with no reader open on `dbConnCE`.
        rs = cmdX.ExecuteReader

        Do While rs.Read
            ' Every column falls back to 0 through `IfDBNull` when it is NULL, including the stock
            ' code.
            rStokMiktar.sto_miktar = IfDBNull(rs.Item("sth_miktar"), 0)
            rStokMiktar.sto_kod = IfDBNull(rs.Item("sth_stok_kod"), 0)
            rStokMiktar.dep_no_kaynak = IfDBNull(rs.Item("sth_cikis_depo_no"), 0)
            rStokMiktar.dep_no_hedef = IfDBNull(rs.Item("sth_giris_depo_no"), 0)
            rStokMiktar.sth_tip = IfDBNull(rs.Item("sth_tip"), 0)

            arlStokMiktar.Add(rStokMiktar)
            bStokVar = True
        Loop

        rs.Close()
        rs.Dispose()
        cmdX.Dispose()

        If bStokVar Then


            For lRowCount = 0 To arlStokMiktar.Count - 1

                rStokMiktar = CType(arlStokMiktar.Item(lRowCount), StokMiktar)

                'rStokMiktar.sth_tip = 0 --> cikis
                If rStokMiktar.sth_tip = 2 Then
                    'rStokMiktar.sth_tip = 2 --> giris , transfer dusulecek
                    StokBakiyeGuncelle(rStokMiktar.dep_no_kaynak, rStokMiktar.sto_kod, rStokMiktar.sth_tip, rStokMiktar.sto_miktar, False)
                    ' A type-2 row causes two calls: the source depot with type 2, then the target
                    ' depot with type 0, using the same quantity.
                    rStokMiktar.sth_tip = 0
                    StokBakiyeGuncelle(rStokMiktar.dep_no_hedef, rStokMiktar.sto_kod, rStokMiktar.sth_tip, rStokMiktar.sto_miktar, False)
                Else
                    ' Every other type causes one call, for the source depot only.
                    StokBakiyeGuncelle(rStokMiktar.dep_no_kaynak, rStokMiktar.sto_kod, rStokMiktar.sth_tip, rStokMiktar.sto_miktar, False)
                End If

            Next lRowCount

        End If

    End Function
    ''' <summary>
    ''' Same flow as `BeforStokBakiyeGuncelle`, but reading `KONSINYE_HAREKETLERI`, with `sFilter`
    ''' following the same "WHERE 1 = 1" rule.
    ''' </summary>
    Public Function BeforStokBakiyeGuncelleKonsinye(ByVal sFilter As String)

        Dim cmdX As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand
        Dim arlStokMiktar As ArrayList = New ArrayList
        Dim lRowCount As Long
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim rStokMiktar As StokMiktar = Nothing
        Dim bStokVar As Boolean = False

        cmdX.Connection = dbConnCE

        cmdX.CommandText = "SELECT     kon_miktar,kon_stok_kod,kon_depono,kon_tip  FROM         KONSINYE_HAREKETLERI WHERE 1 = 1 " & sFilter & ""

        rs = cmdX.ExecuteReader

        Do While rs.Read
            rStokMiktar.sto_miktar = IfDBNull(rs.Item("kon_miktar"), 0)
            rStokMiktar.sto_kod = IfDBNull(rs.Item("kon_stok_kod"), 0)
            rStokMiktar.dep_no_kaynak = IfDBNull(rs.Item("kon_depono"), 0)
            ' Source and target are both filled from `kon_depono`, so the type-2 branch below
            ' makes its two calls against the same depot.
            rStokMiktar.dep_no_hedef = IfDBNull(rs.Item("kon_depono"), 0)
            rStokMiktar.sth_tip = IfDBNull(rs.Item("kon_tip"), 0)

            arlStokMiktar.Add(rStokMiktar)
            bStokVar = True
        Loop

        rs.Close()
        rs.Dispose()
        cmdX.Dispose()

        If bStokVar Then


            For lRowCount = 0 To arlStokMiktar.Count - 1

                rStokMiktar = CType(arlStokMiktar.Item(lRowCount), StokMiktar)

                'rStokMiktar.sth_tip = 0 --> cikis
                If rStokMiktar.sth_tip = 2 Then
                    'rStokMiktar.sth_tip = 2 --> giris , transfer dusulecek
                    StokBakiyeGuncelle(rStokMiktar.dep_no_kaynak, rStokMiktar.sto_kod, rStokMiktar.sth_tip, rStokMiktar.sto_miktar, False)
                    rStokMiktar.sth_tip = 0
                    StokBakiyeGuncelle(rStokMiktar.dep_no_hedef, rStokMiktar.sto_kod, rStokMiktar.sth_tip, rStokMiktar.sto_miktar, False)
                Else
                    StokBakiyeGuncelle(rStokMiktar.dep_no_kaynak, rStokMiktar.sto_kod, rStokMiktar.sth_tip, rStokMiktar.sto_miktar, False)
                End If

            Next lRowCount

        End If

    End Function

    ''' <summary>
    ''' Converts a price between currencies, with currency number 0 as the base. A rate is looked up
    ''' for the non-base side through `GetDovizKuru` and `AktifDovizTuru`. If a needed rate is 0,
    ''' the result is 0. An error shows a message and returns 0.
    ''' </summary>
    Public Function DovizCinsineGoreFiyatRevizeEt(ByVal nKaynakDovizNo As Integer, ByVal nHedefDovizNo As Integer, ByVal mFiyat As Double) As Double

        On Error GoTo ilk_hata

        Dim mDovizKuru As Double

        ' When both currencies are equal, the price is returned unchanged and no rate is looked
        ' up.
        If nHedefDovizNo = nKaynakDovizNo Then
            Return mFiyat
        End If

        If nKaynakDovizNo = 0 Then
            mDovizKuru = GetDovizKuru(nHedefDovizNo, AktifDovizTuru)
        Else
            mDovizKuru = GetDovizKuru(nKaynakDovizNo, AktifDovizTuru)
        End If

        If nHedefDovizNo = 0 Then

            ' Foreign to base multiplies: a price of 10 at a rate of 30 gives 300.
            mFiyat = mFiyat * mDovizKuru

        ElseIf nHedefDovizNo <> 0 Then

            If nKaynakDovizNo = 0 Then

                If mDovizKuru <> 0 Then
                    ' Base to foreign divides: 300 at a rate of 30 gives 10.
                    mFiyat = mFiyat / mDovizKuru
                Else
                    mFiyat = 0
                End If

            Else

                If mDovizKuru <> 0 Then

                    ' Between two foreign currencies, the price goes through the base: 10 × 30
                    ' (source rate) = 300, then ÷ 32 (target rate) = 9.375.
                    mFiyat = mFiyat * mDovizKuru
                    mDovizKuru = GetDovizKuru(nHedefDovizNo, AktifDovizTuru)
                    If mDovizKuru <> 0 Then mFiyat = mFiyat / mDovizKuru Else mFiyat = 0

                Else
                    mFiyat = 0
                End If

            End If

        End If

        DovizCinsineGoreFiyatRevizeEt = mFiyat
        Exit Function

ilk_hata:
        MsgBox("(DovizCinsineGoreFiyatRevizeEt) Hata:" & Err.Number & "-" & Err.Description)

    End Function
    ''' <summary>
    ''' Maps currency numbers 0–18 to their three-letter codes; any other number returns Nothing.
    ''' </summary>
    Public Function GetDovizKoduFromDovizNo(ByVal nDovizNo As Integer) As String

        On Error GoTo ilk_hata

        Select Case nDovizNo

            Case 0
                Return "TL"
            Case 1
                Return "USD"
            Case 2
                Return "EUR"
            Case 3
                Return "CAD"
            Case 4
                Return "DKK"
            Case 5
                Return "SEK"
            Case 6
                Return "CHF"
            Case 7
                Return "NOK"
            Case 8
                Return "JPY"
            Case 9
                Return "SAR"
            Case 10
                Return "KWD"
            Case 11
                Return "AUD"
            Case 12
                Return "GBP"
            Case 13
                Return "IRR"
            Case 14
                Return "SYP"
            Case 15
                Return "JOD"
            Case 16
                Return "BGL"
            Case 17
                Return "RON"
            Case 18
                Return "ILS"
        End Select

        Exit Function

ilk_hata:
        MsgBox("(GetDovizKoduFromDovizNo) Hata:" & Err.Number & "-" & Err.Description)

    End Function
    ''' <summary>
    ''' Returns the tax percentage whose trimmed description matches `sAciklama`, taking the first
    ''' match in list order. It returns 0 when nothing matches.
    ''' </summary>
    Public Function GetVergiYuzdeFromAciklama(ByVal sAciklama As String) As Double

        On Error GoTo ilk_hata

        ' `glb_VergiList` is loaded lazily; while it stays empty, every call tries
        ' `Load_glb_VergiList` again.
        If glb_VergiList.Count = 0 Then
            Load_glb_VergiList()
        End If

        Dim oVergi As clsVergi = New clsVergi
        Dim i As Long

        For i = 0 To glb_VergiList.Count - 1

            oVergi = CType(glb_VergiList.Item(i), clsVergi)

            If Trim(oVergi.aciklama) = Trim(sAciklama) Then
                Return oVergi.yuzde
            End If

        Next i

        Exit Function

ilk_hata:
        MsgBox("(GetVergiYuzdeFromAciklama) Hata:" & Err.Number & "-" & Err.Description)

    End Function
    ''' <summary>
    ''' Returns the percentage for a tax number, or 0 when it is not in the list.
    ''' </summary>
    Public Function GetVergiYuzdeFromVergiNo(ByVal nVergiNo As Long) As Double

        On Error GoTo ilk_hata

        If glb_VergiList.Count = 0 Then
            Load_glb_VergiList()
        End If

        Dim oVergi As clsVergi = New clsVergi
        Dim i As Long

        For i = 0 To glb_VergiList.Count - 1

            oVergi = CType(glb_VergiList.Item(i), clsVergi)

            ' With Option Strict Off, both sides are converted to trimmed strings, so the Long is
            ' compared in its text form.
            If Trim(oVergi.vergino) = Trim(nVergiNo) Then
                Return oVergi.yuzde
            End If

        Next i

        Exit Function

ilk_hata:
        MsgBox("(GetVergiYuzdeFromVergiNo) Hata:" & Err.Number & "-" & Err.Description)

    End Function
    ''' <summary>
    ''' Returns the tax number for a trimmed description, or 0 when none matches.
    ''' </summary>
    Public Function GetVergiNoFromAciklama(ByVal sAciklama As String) As Long

        On Error GoTo ilk_hata

        If glb_VergiList.Count = 0 Then
            Load_glb_VergiList()
        End If

        Dim oVergi As clsVergi = New clsVergi
        Dim i As Long

        For i = 0 To glb_VergiList.Count - 1

            oVergi = CType(glb_VergiList.Item(i), clsVergi)

            If Trim(oVergi.aciklama) = Trim(sAciklama) Then
                Return oVergi.vergino
            End If

        Next i

        Exit Function

ilk_hata:
        MsgBox("(GetVergiNoFromAciklama) Hata:" & Err.Number & "-" & Err.Description)

    End Function
    ''' <summary>
    ''' Returns the trimmed description for a tax number, or Nothing when it is not found; this
    ''' comparison is numeric, not textual.
    ''' </summary>
    Public Function GetVergiAciklamaFromVergiNo(ByVal nVergiNo As Long) As String

        On Error GoTo ilk_hata

        If glb_VergiList.Count = 0 Then
            Load_glb_VergiList()
        End If

        Dim oVergi As clsVergi = New clsVergi
        Dim i As Long

        For i = 0 To glb_VergiList.Count - 1

            oVergi = CType(glb_VergiList.Item(i), clsVergi)

            If oVergi.vergino = nVergiNo Then
                Return Trim(oVergi.aciklama)
            End If

        Next i

        Exit Function

ilk_hata:
        MsgBox("(GetVergiAciklamaFromVergiNo) Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Maps a unit name to its unit slot 1–4 on the stock record. The slots are tested in order, so
    ''' if two slots share a name, the lower slot wins. An unknown name gives 1, the same as the
    ''' first unit.
    ''' </summary>
    Public Function BirimPointerFrom_clsSTOKLAR(ByVal cSTOKLAR As clsSTOKLAR, ByVal sBirim As String) As Long

        With cSTOKLAR
            Select Case sBirim
                Case .sto_birim1_ad
                    BirimPointerFrom_clsSTOKLAR = 1
                Case .sto_birim2_ad
                    BirimPointerFrom_clsSTOKLAR = 2
                Case .sto_birim3_ad
                    BirimPointerFrom_clsSTOKLAR = 3
                Case .sto_birim4_ad
                    BirimPointerFrom_clsSTOKLAR = 4
                Case Else
                    BirimPointerFrom_clsSTOKLAR = 1
            End Select
        End With

    End Function


End Module
