' Resets an order-line record's sip_ fields and builds a local SQL Server CE table for it. Dispose
' clears every field back to zero or Nothing, including bTransfer and sFilter, so the instance
' keeps no values from an earlier row. CreateTable_Local reads the column list the CE catalog
' holds for pTABLENAME over dbConnCE and turns it into a CREATE TABLE statement with an added MID
' identity key and a trailing bTransfer flag. It runs that statement, then passes the same column
' list with DefaultFieldList() to AddColumnsFromDefaultFieldList, reporting success as True and
' any error as False.
Partial Public Class clsSIPARISLER : Implements IDisposable

    ''' <summary>
    ''' Per-row transfer flag matching the bTransfer column that CreateTable_Local appends with a
    ''' default of 0; Dispose sets it back to 0.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Nothing is released here; the method only blanks fields, setting numerics to 0 and dates and
    ''' strings to Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        sip_RECno = 0
        sip_RECid_DBCno = 0
        sip_RECid_RECno = 0
        sip_SpecRECno = 0
        sip_iptal = 0
        sip_fileid = 0
        sip_hidden = 0
        sip_kilitli = 0
        sip_degisti = 0
        sip_checksum = 0
        sip_create_user = 0
        sip_create_date = Nothing
        sip_lastup_user = 0
        sip_lastup_date = Nothing
        sip_special1 = Nothing
        sip_special2 = Nothing
        sip_special3 = Nothing
        sip_firmano = 0
        sip_subeno = 0
        sip_tarih = Nothing
        sip_teslim_tarih = Nothing
        sip_tip = 0
        sip_cins = 0
        sip_evrakno_seri = Nothing
        sip_evrakno_sira = 0
        sip_satirno = 0
        sip_belgeno = Nothing
        sip_belge_tarih = Nothing
        sip_satici_kod = Nothing
        sip_musteri_kod = Nothing
        sip_stok_kod = Nothing
        sip_b_fiyat = 0
        sip_miktar = 0
        sip_birim_pntr = 0
        sip_teslim_miktar = 0
        sip_tutar = 0
        sip_iskonto_1 = 0
        sip_iskonto_2 = 0
        sip_iskonto_3 = 0
        sip_iskonto_4 = 0
        sip_iskonto_5 = 0
        sip_iskonto_6 = 0
        sip_masraf_1 = 0
        sip_masraf_2 = 0
        sip_masraf_3 = 0
        sip_masraf_4 = 0
        sip_vergi_pntr = 0
        sip_vergi = 0
        sip_masvergi_pntr = 0
        sip_masvergi = 0
        sip_opno = 0
        sip_aciklama = Nothing
        sip_depono = 0
        sip_OnaylayanKulNo = 0
        sip_vergisiz_fl = 0
        sip_kapat_fl = 0
        sip_cari_sormerk = Nothing
        sip_stok_sormerk = Nothing
        sip_doviz_cinsi = 0
        sip_doviz_kuru = 0
        sip_alt_doviz_kuru = 0
        sip_adresno = 0
        sip_teslimturu = Nothing
        sip_cagrilabilir_fl = 0
        sip_prosiprecDbId = 0
        sip_prosiprecrecI = 0
        sip_iskonto1 = 0
        sip_iskonto2 = 0
        sip_iskonto3 = 0
        sip_iskonto4 = 0
        sip_iskonto5 = 0
        sip_iskonto6 = 0
        sip_masraf1 = 0
        sip_masraf2 = 0
        sip_masraf3 = 0
        sip_masraf4 = 0
        sip_isk1 = 0
        sip_isk2 = 0
        sip_isk3 = 0
        sip_isk4 = 0
        sip_isk5 = 0
        sip_isk6 = 0
        sip_mas1 = 0
        sip_mas2 = 0
        sip_mas3 = 0
        sip_mas4 = 0
        sip_aciklama2 = Nothing
        sip_Exp_Imp_Kodu = Nothing
        sip_kar_orani = 0
        sip_durumu = 0
        sip_stalRecId_DBCno = 0
        sip_stalRecId_RECno = 0
        sip_planlananmiktar = 0
        sip_teklifRecId_DBCno = 0
        sip_teklifRecId_RECno = 0
        sip_parti_kodu = Nothing
        sip_lot_no = 0
        sip_projekodu = Nothing
        sip_fiyat_liste_no = 0
        sip_Otv_Pntr = 0
        sip_Otv_Vergi = 0
        sip_otvtutari = 0
        sip_OtvVergisiz_Fl = 0
        bTransfer = 0
        sFilter = Nothing
    End Sub

    Function CreateTable_Local() As Boolean
        ' Any runtime error from here on jumps to errLbl, so the function returns False instead of
        ' throwing.
        On Error GoTo errLbl

        Dim FieldList As New ArrayList
        Dim cmdHelper As System.Data.SqlServerCe.SqlCeCommand
        cmdHelper = New System.Data.SqlServerCe.SqlCeCommand
        Dim dr As System.Data.SqlServerCe.SqlCeDataReader
        With cmdHelper
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @name"
            .Parameters.AddWithValue("@name", pTABLENAME)
            ' ExecuteScalar gives Nothing when no catalog row matches, and that converts to an id
            ' of 0.
            Dim id As Long = .ExecuteScalar
            .Parameters.Clear()
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & id
            Dim obj As clsSyscolumns
            ' Each catalog row becomes a clsSyscolumns holding name, xtype and length, kept in
            ' read order for the column list built below.
            dr = .ExecuteReader
            Do While dr.Read
                obj = New clsSyscolumns
                obj.columnName = dr("name")
                obj.xtype = dr("xtype")
                obj.length = dr("length")
                FieldList.Add(obj)
            Loop
            dr.Close()
            dr.Dispose()
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is always the first column and the only primary key; no catalog column is made a
            ' key.
            .CommandText &= "MID int IDENTITY(1, 1) PRIMARY KEY,"
            Dim ii As Integer
            For ii = 0 To FieldList.Count - 1
                obj = CType(FieldList(ii), clsSyscolumns)
                .CommandText &= obj.columnName & " " & GetADOTypeCE(obj.xtype)
                ' Only types mapped to NVARCHAR take a size, so a catalog column of length 25 is
                ' written with (25) while other types get none; every catalog column is nullable.
                If UCase(GetADOTypeCE(obj.xtype)) = "NVARCHAR" Then
                    .CommandText &= "(" & obj.length & ")"
                End If
                .CommandText &= " NULL,"
            Next
            ' This column closes the parenthesis, so the comma left by the last loop pass is
            ' always followed by bTransfer.
            .CommandText &= "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With
        cmdHelper.Dispose()
        ' Reached only after CREATE TABLE succeeded, because a failure there jumps to errLbl
        ' first.
        AddColumnsFromDefaultFieldList(pTABLENAME, FieldList, DefaultFieldList())

        Return True
errLbl:
        ' dr is still Nothing if the error came before ExecuteReader, hence the check.
        If Not dr Is Nothing Then dr.Close()
        If Not cmdHelper Is Nothing Then cmdHelper.Dispose()
        Return False
    End Function
End Class
