' Part of the stand-in for the ERP's SQL Server: the ERP's own SQL functions (dbo.fn_...), computed from the
' tables of erp_schema.sql through the current client's SQLite connection.
Imports System.Data.SqlServerCe
Imports Mono.Data.Sqlite

Public Module ServerFunctions

    ' Set by the server to the current client's connection before each batch.
    <ThreadStatic> Public Connection As SqliteConnection

    ''' <summary>
    ''' Table-valued functions used in FROM; name without dbo., any case. Nothing for an unknown name.
    ''' </summary>
    Public Function TableFunction(ByVal name As String, ByVal args As Object()) As DataTable
        Select Case LCase(name)
            Case "fn_carihesapdurum" : Return CariHesapDurum(args(1), args(2))
            Case "fn_caririskfoyu" : Return CariRiskFoyu(args(1))
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Registers the scalar functions; connections opened afterwards know them.
    ''' </summary>
    Public Sub RegisterScalarFunctions()
        SqliteFunction.RegisterFunction(GetType(fnDepodakiMiktar))
        SqliteFunction.RegisterFunction(GetType(fnDepolardakiMiktar))
        SqliteFunction.RegisterFunction(GetType(fnVergiYuzde))
        SqliteFunction.RegisterFunction(GetType(fnVergiIsim))
        SqliteFunction.RegisterFunction(GetType(fnDegerFarki_mi))
    End Sub

    ' A command on Connection with @p0, @p1, .. bound to aDegerler.
    Private Function Sorgu(ByVal sSQL As String, ByVal ParamArray aDegerler As Object()) As SqliteCommand
        Dim cmd As New SqliteCommand(sSQL, Connection)
        Dim i As Integer
        For i = 0 To aDegerler.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, aDegerler(i))
        Next
        Return cmd
    End Function

    ' The first column of the first row, DBNull when there is none.
    Private Function Deger(ByVal sSQL As String, ByVal ParamArray aDegerler As Object()) As Object
        Using cmd As SqliteCommand = Sorgu(sSQL, aDegerler)
            Return If(cmd.ExecuteScalar, DBNull.Value)
        End Using
    End Function

    ''' <summary>
    ''' fn_CariHesapDurum('0', cins, kod, 0, NULL, NULL, '', 0): one row A..F for the account kod of kind cins
    ''' (0 = customer). E = debit total (cha_tip 0), F = credit total (cha_tip 1), so E - F is the balance the
    ''' callers read. A, B, C repeat balance, debit, credit; D is the balance again (no currency conversion).
    ''' </summary>
    Private Function CariHesapDurum(ByVal nCins As Object, ByVal sKod As Object) As DataTable
        Dim dt As New DataTable
        Dim c As Char
        For Each c In "ABCDEF"
            dt.Columns.Add(c, GetType(Double))
        Next
        Dim sWhere As String = " FROM CARI_HESAP_HAREKETLERI WHERE cha_cari_cins = @p0 AND cha_kod = @p1 AND cha_tip = "
        Dim mBorc As Double = Deger("SELECT IFNULL(SUM(cha_meblag), 0)" & sWhere & "0", CInt(nCins), CStr(sKod))
        Dim mAlacak As Double = Deger("SELECT IFNULL(SUM(cha_meblag), 0)" & sWhere & "1", CInt(nCins), CStr(sKod))
        dt.Rows.Add(mBorc - mAlacak, mBorc, mAlacak, mBorc - mAlacak, mBorc, mAlacak)
        Return dt
    End Function

    ''' <summary>
    ''' fn_CariRiskFoyu(0, kod, NULL, NULL, 0, 0): the account's risk lines. Open customer cheques (sck_tip 0),
    ''' notes (1) and credit-card slips (6) of ODEME_EMIRLERI are lines of type 2, 4 and 7 with the due date and
    ''' the unpaid amount (sck_tutar - sck_odenen) as risk; the credit limit is a type 21 line with the limit
    ''' as credit.
    ''' </summary>
    Private Function CariRiskFoyu(ByVal sKod As Object) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("#msg_S_1720", GetType(Integer))
        dt.Columns.Add("msg_S_0300", GetType(Date))
        dt.Columns.Add("msg_S_1475\T", GetType(Double))
        dt.Columns.Add("msg_S_1480\T", GetType(Double))
        Using cmd As SqliteCommand = Sorgu("SELECT CASE sck_tip WHEN 0 THEN 2 WHEN 1 THEN 4 ELSE 7 END, sck_vade, " & _
                "sck_tutar - sck_odenen FROM ODEME_EMIRLERI WHERE sck_sahip_cari_cins = 0 AND sck_sahip_cari_kodu = @p0 " & _
                "AND sck_tip IN (0, 1, 6) AND sck_tutar <> sck_odenen", CStr(sKod)), dr As SqliteDataReader = cmd.ExecuteReader
            Do While dr.Read
                dt.Rows.Add(CInt(dr(0)), dr(1), CDbl(dr(2)), 0)
            Loop
        End Using
        Dim oLimit As Object = Deger("SELECT krl_limit FROM CARI_HESAP_KREDI_LIMITLERI WHERE krl_cari_kod = @p0", CStr(sKod))
        If Not IsDBNull(oLimit) Then dt.Rows.Add(21, DBNull.Value, 0, oLimit)
        Return dt
    End Function

    ''' <summary>
    ''' Quantity of stock sKod in depot nDepo from STOK_HAREKETLERI: sth_tip 0 (in) and 2 (transfer) add to
    ''' sth_giris_depo_no, sth_tip 1 (out) and 2 subtract from sth_cikis_depo_no. A date after the ERP empty date
    ''' 1899-12-30 counts only movements up to that date.
    ''' </summary>
    Private Function DepodakiMiktar(ByVal sKod As Object, ByVal nDepo As Object, ByVal oTarih As Object) As Double
        Return Deger("SELECT IFNULL(SUM(CASE WHEN sth_tip IN (0, 2) AND sth_giris_depo_no = @p1 THEN sth_miktar ELSE 0 END) - " & _
            "SUM(CASE WHEN sth_tip IN (1, 2) AND sth_cikis_depo_no = @p1 THEN sth_miktar ELSE 0 END), 0) FROM STOK_HAREKETLERI " & _
            "WHERE sth_stok_kod = @p0 AND (@p2 IS NULL OR sth_tarih <= @p2)", CStr(sKod), CInt(nDepo), SonTarih(oTarih))
    End Function

    ' '18991230' or a date text as CONVERT(DATETIME, ..) gives it; DBNull (no limit) for the empty date 1899-12-30.
    Private Function SonTarih(ByVal oTarih As Object) As Object
        If oTarih Is Nothing OrElse IsDBNull(oTarih) Then Return DBNull.Value
        Dim dTarih As Date = If(TypeOf oTarih Is Date, CDate(oTarih), SqlDialect.ParseDate(CStr(oTarih)))
        If dTarih <= New Date(1899, 12, 30) Then Return DBNull.Value
        Return SqlDialect.DateText(dTarih)
    End Function

    <SqliteFunction(Name:="fn_DepodakiMiktar", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Public Class fnDepodakiMiktar
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args As Object()) As Object
            Return DepodakiMiktar(args(0), args(1), args(2))
        End Function
    End Class

    ' Sum over a comma list of depots, e.g. '1,3'.
    <SqliteFunction(Name:="fn_DepolardakiMiktar", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Public Class fnDepolardakiMiktar
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args As Object()) As Object
            Dim mToplam As Double = 0
            Dim sDepo As String
            For Each sDepo In CStr(args(1)).Split(","c)
                If Trim(sDepo) <> "" Then mToplam += DepodakiMiktar(args(0), sDepo, args(2))
            Next
            Return mToplam
        End Function
    End Class

    ' Tax rate in percent for tax number @no (sto_perakende_vergi, sth_vergi_pntr); NULL when there is none.
    <SqliteFunction(Name:="fn_VergiYuzde", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class fnVergiYuzde
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args As Object()) As Object
            Return Deger("SELECT vrg_yuzde FROM VERGI_TANIMLARI WHERE vrg_no = @p0", args(0))
        End Function
    End Class

    <SqliteFunction(Name:="fn_VergiIsim", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class fnVergiIsim
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args As Object()) As Object
            Return Deger("SELECT vrg_isim FROM VERGI_TANIMLARI WHERE vrg_no = @p0", args(0))
        End Function
    End Class

    ' 1 for the value-difference (değer farkı) movement kind sth_cins 9, else 0.
    <SqliteFunction(Name:="fn_DegerFarki_mi", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class fnDegerFarki_mi
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args As Object()) As Object
            Return If(Not IsDBNull(args(0)) AndAlso CInt(args(0)) = 9, 1, 0)
        End Function
    End Class

End Module
