' Keeps one record's values in public fields and builds a local SQL Server CE table from catalog
' metadata. Dispose resets every public field except pTABLENAME. CreateTable_Local looks up the
' table named by pTABLENAME in sysobjectsce and reads its column rows from syscolumnsce. It then
' issues a CREATE TABLE under that same name with those columns, a leading MID identity key and a
' trailing bTransfer column. Afterwards it passes the column list and DefaultFieldList to
' AddColumnsFromDefaultFieldList. All SQL runs on the shared dbConnCE connection.
Partial Public Class clsSATIS_SARTLARI
    Implements System.IDisposable

    Public sat_RECno As Long
    Public sat_RECid_DBCno As Integer
    Public sat_RECid_RECno As Long
    Public sat_SpecRECno As Long
    Public sat_iptal As Long
    Public sat_fileid As Integer
    Public sat_hidden As Long
    Public sat_kilitli As Long
    Public sat_degisti As Long
    Public sat_checksum As Long
    Public sat_create_user As Integer
    Public sat_create_date As DateTime
    Public sat_lastup_user As Integer
    Public sat_lastup_date As DateTime
    Public sat_special1 As String
    Public sat_special2 As String
    Public sat_special3 As String
    Public sat_stok_kod As String
    Public sat_cari_kod As String
    Public sat_evrakno_seri As String
    Public sat_evrakno_sira As Long
    Public sat_evrak_tarih As DateTime
    Public sat_satirno As Long
    Public sat_belgeno As String
    Public sat_belge_tarih As DateTime
    Public sat_asgari_miktar As Double
    Public sat_teslimat_sure As Integer
    Public sat_basla_tarih As DateTime
    Public sat_bitis_tarih As DateTime
    Public sat_brut_fiyat As Double
    ''' <summary>
    ''' Six numbered groups of seven fields follow (acik, uyg, durum, vergi, kriter, yuzde, miktar,
    ''' suffixes 1 to 6); a change to one group usually has to be repeated in the other five and in
    ''' Dispose.
    ''' </summary>
    Public sat_det_isk_acik1 As String
    Public sat_det_isk_uyg1 As Byte
    Public sat_det_isk_durum1 As Byte
    Public sat_det_isk_vergi1 As Byte
    Public sat_det_isk_kriter1 As Double
    Public sat_det_isk_yuzde1 As Double
    Public sat_det_isk_miktar1 As Double
    Public sat_det_isk_acik2 As String
    Public sat_det_isk_uyg2 As Byte
    Public sat_det_isk_durum2 As Byte
    Public sat_det_isk_vergi2 As Byte
    Public sat_det_isk_kriter2 As Double
    Public sat_det_isk_yuzde2 As Double
    Public sat_det_isk_miktar2 As Double
    Public sat_det_isk_acik3 As String
    Public sat_det_isk_uyg3 As Byte
    Public sat_det_isk_durum3 As Byte
    Public sat_det_isk_vergi3 As Byte
    Public sat_det_isk_kriter3 As Double
    Public sat_det_isk_yuzde3 As Double
    Public sat_det_isk_miktar3 As Double
    Public sat_det_isk_acik4 As String
    Public sat_det_isk_uyg4 As Byte
    Public sat_det_isk_durum4 As Byte
    Public sat_det_isk_vergi4 As Byte
    Public sat_det_isk_kriter4 As Double
    Public sat_det_isk_yuzde4 As Double
    Public sat_det_isk_miktar4 As Double
    Public sat_det_isk_acik5 As String
    Public sat_det_isk_uyg5 As Byte
    Public sat_det_isk_durum5 As Byte
    Public sat_det_isk_vergi5 As Byte
    Public sat_det_isk_kriter5 As Double
    Public sat_det_isk_yuzde5 As Double
    Public sat_det_isk_miktar5 As Double
    Public sat_det_isk_acik6 As String
    Public sat_det_isk_uyg6 As Byte
    Public sat_det_isk_durum6 As Byte
    Public sat_det_isk_vergi6 As Byte
    Public sat_det_isk_kriter6 As Double
    Public sat_det_isk_yuzde6 As Double
    Public sat_det_isk_miktar6 As Double
    ''' <summary>
    ''' Four numbered groups of the same seven-field shape follow (suffixes 1 to 4); in these groups
    ''' the vergi field is spelled with the sas_ prefix, and code that refers to it must use that
    ''' spelling.
    ''' </summary>
    Public sat_det_mas_acik1 As String
    Public sat_det_mas_uyg1 As Byte
    Public sat_det_mas_durum1 As Byte
    Public sas_det_mas_vergi1 As Byte
    Public sat_det_mas_kriter1 As Double
    Public sat_det_mas_yuzde1 As Double
    Public sat_det_mas_miktar1 As Double
    Public sat_det_mas_acik2 As String
    Public sat_det_mas_uyg2 As Byte
    Public sat_det_mas_durum2 As Byte
    Public sas_det_mas_vergi2 As Byte
    Public sat_det_mas_kriter2 As Double
    Public sat_det_mas_yuzde2 As Double
    Public sat_det_mas_miktar2 As Double
    Public sat_det_mas_acik3 As String
    Public sat_det_mas_uyg3 As Byte
    Public sat_det_mas_durum3 As Byte
    Public sas_det_mas_vergi3 As Byte
    Public sat_det_mas_kriter3 As Double
    Public sat_det_mas_yuzde3 As Double
    Public sat_det_mas_miktar3 As Double
    Public sat_det_mas_acik4 As String
    Public sat_det_mas_uyg4 As Byte
    Public sat_det_mas_durum4 As Byte
    Public sas_det_mas_vergi4 As Byte
    Public sat_det_mas_kriter4 As Double
    Public sat_det_mas_yuzde4 As Double
    Public sat_det_mas_miktar4 As Double
    Public sat_odeme_plan As Long
    Public sat_doviz_cinsi As Byte
    Public sat_depo_no As Long
    Public sat_fiyat_liste_no As Long
    ''' <summary>
    ''' Declared as Long here, while CreateTable_Local creates the table column of this name as int
    ''' with default 0.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Used as the table name in the catalog lookup and in CREATE TABLE. In CREATE TABLE it is
    ''' joined straight into the SQL text, while the lookup passes it as a parameter. Dispose leaves
    ''' it unchanged.
    ''' </summary>
    Private pTABLENAME As String
    Public sFilter As String

    ''' <summary>
    ''' Assigning Nothing to a value-type field stores its default (0 for the numeric and Byte
    ''' fields, DateTime.MinValue for the dates), while String fields become Nothing; the object can
    ''' still be used afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        sat_RECno = Nothing ''unique sira no
        sat_RECid_DBCno = Nothing
        sat_RECid_RECno = Nothing 'degisken
        sat_SpecRECno = Nothing
        sat_iptal = Nothing
        sat_fileid = Nothing
        sat_hidden = Nothing
        sat_kilitli = Nothing
        sat_degisti = Nothing
        sat_checksum = Nothing
        sat_create_user = Nothing
        sat_create_date = Nothing 'datetime
        sat_lastup_user = Nothing
        sat_lastup_date = Nothing 'datetime
        sat_special1 = Nothing
        sat_special2 = Nothing
        sat_special3 = Nothing
        sat_stok_kod = Nothing
        sat_cari_kod = Nothing
        sat_evrakno_seri = Nothing
        sat_evrakno_sira = Nothing
        sat_evrak_tarih = Nothing 'datetime
        sat_satirno = Nothing
        sat_belgeno = Nothing
        sat_belge_tarih = Nothing 'datetime
        sat_asgari_miktar = Nothing
        sat_teslimat_sure = Nothing
        sat_basla_tarih = Nothing 'datetime
        sat_bitis_tarih = Nothing 'datetime
        sat_brut_fiyat = Nothing
        sat_det_isk_acik1 = Nothing
        sat_det_isk_uyg1 = Nothing
        sat_det_isk_durum1 = Nothing
        sat_det_isk_vergi1 = Nothing
        sat_det_isk_kriter1 = Nothing
        sat_det_isk_yuzde1 = Nothing
        sat_det_isk_miktar1 = Nothing
        sat_det_isk_acik2 = Nothing
        sat_det_isk_uyg2 = Nothing
        sat_det_isk_durum2 = Nothing
        sat_det_isk_vergi2 = Nothing
        sat_det_isk_kriter2 = Nothing
        sat_det_isk_yuzde2 = Nothing
        sat_det_isk_miktar2 = Nothing
        sat_det_isk_acik3 = Nothing
        sat_det_isk_uyg3 = Nothing
        sat_det_isk_durum3 = Nothing
        sat_det_isk_vergi3 = Nothing
        sat_det_isk_kriter3 = Nothing
        sat_det_isk_yuzde3 = Nothing
        sat_det_isk_miktar3 = Nothing
        sat_det_isk_acik4 = Nothing
        sat_det_isk_uyg4 = Nothing
        sat_det_isk_durum4 = Nothing
        sat_det_isk_vergi4 = Nothing
        sat_det_isk_kriter4 = Nothing
        sat_det_isk_yuzde4 = Nothing
        sat_det_isk_miktar4 = Nothing
        sat_det_isk_acik5 = Nothing
        sat_det_isk_uyg5 = Nothing
        sat_det_isk_durum5 = Nothing
        sat_det_isk_vergi5 = Nothing
        sat_det_isk_kriter5 = Nothing
        sat_det_isk_yuzde5 = Nothing
        sat_det_isk_miktar5 = Nothing
        sat_det_isk_acik6 = Nothing
        sat_det_isk_uyg6 = Nothing
        sat_det_isk_durum6 = Nothing
        sat_det_isk_vergi6 = Nothing
        sat_det_isk_kriter6 = Nothing
        sat_det_isk_yuzde6 = Nothing
        sat_det_isk_miktar6 = Nothing
        sat_det_mas_acik1 = Nothing
        sat_det_mas_uyg1 = Nothing
        sat_det_mas_durum1 = Nothing
        sas_det_mas_vergi1 = Nothing
        sat_det_mas_kriter1 = Nothing
        sat_det_mas_yuzde1 = Nothing
        sat_det_mas_miktar1 = Nothing
        sat_det_mas_acik2 = Nothing
        sat_det_mas_uyg2 = Nothing
        sat_det_mas_durum2 = Nothing
        sas_det_mas_vergi2 = Nothing
        sat_det_mas_kriter2 = Nothing
        sat_det_mas_yuzde2 = Nothing
        sat_det_mas_miktar2 = Nothing
        sat_det_mas_acik3 = Nothing
        sat_det_mas_uyg3 = Nothing
        sat_det_mas_durum3 = Nothing
        sas_det_mas_vergi3 = Nothing
        sat_det_mas_kriter3 = Nothing
        sat_det_mas_yuzde3 = Nothing
        sat_det_mas_miktar3 = Nothing
        sat_det_mas_acik4 = Nothing
        sat_det_mas_uyg4 = Nothing
        sat_det_mas_durum4 = Nothing
        sas_det_mas_vergi4 = Nothing
        sat_det_mas_kriter4 = Nothing
        sat_det_mas_yuzde4 = Nothing
        sat_det_mas_miktar4 = Nothing
        sat_odeme_plan = Nothing
        sat_doviz_cinsi = Nothing
        sat_depo_no = Nothing
        sat_fiyat_liste_no = Nothing


        bTransfer = Nothing
        sFilter = Nothing

    End Sub

    Public Function CreateTable_Local() As Boolean
        ' Any runtime error jumps to the hell handler, which releases the reader and command and
        ' returns False; the success path returns True before reaching the label, so the handler
        ' runs only after an error.
        On Error GoTo hell
        Dim ArrayColumns As New ArrayList
        Dim sqlcmd As New SqlServerCe.SqlCeCommand
        Dim column As clsSyscolumns

        Dim i As Integer
        Dim id As Long

        Dim dr As SqlServerCe.SqlCeDataReader

        With sqlcmd
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @name"
            .Parameters.AddWithValue("@name", pTABLENAME)
            ' If no catalog row matches, ExecuteScalar returns Nothing, which converts to 0 in the
            ' Long, so the column query then asks for id 0.
            id = sqlcmd.ExecuteScalar
            .Parameters.Clear()
            ' Concatenating id is possible here because it is a Long, so the text is always a
            ' plain number.
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & id

            dr = .ExecuteReader

            ' Each catalog row is copied into a clsSyscolumns holding its name, xtype and length,
            ' preserving the reader's row order, which becomes the column order of the new table.
            Do While dr.Read
                column = New clsSyscolumns
                column.columnName = dr("name")
                column.xtype = dr("xtype")
                column.length = dr("length")
                ArrayColumns.Add(column)
            Loop

            ' The reader is closed before the same command object is given new text and executed
            ' again.
            dr.Close()
            dr.Dispose()
            ' The statement is built piece by piece. For example, say GetADOTypeCE maps column A
            ' to nvarchar with length 20 and column B to int. The text becomes "CREATE TABLE T(MID
            ' int IDENTITY(1, 1) PRIMARY KEY,A nvarchar(20) NULL,B int NULL,bTransfer int DEFAULT
            ' 0 NULL)".
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"

            For i = 0 To ArrayColumns.Count - 1
                column = CType(ArrayColumns.Item(i), clsSyscolumns)
                .CommandText = .CommandText & column.columnName & " " & GetADOTypeCE(column.xtype)
                ' The length is appended only when the mapped type is NVARCHAR, compared
                ' case-insensitively through UCase; every other type is written without a size.
                If UCase(GetADOTypeCE(column.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & column.length & ")"
                End If
                ' Every column ends with a comma, so the fixed bTransfer column after the loop
                ' needs no leading comma and closes the parenthesis; with no catalog columns only
                ' MID and bTransfer are created.
                .CommandText = .CommandText & " NULL,"
            Next
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        ' Reached only when CREATE TABLE did not raise an error; it receives the same column list
        ' read from the catalog.
        Call AddColumnsFromDefaultFieldList(pTABLENAME, ArrayColumns, DefaultFieldList)


        sqlcmd.Dispose()
        Return True
hell:
        ' dr is still Nothing if the error happened before ExecuteReader, so it is closed only
        ' when it was assigned; after the earlier Close this call repeats on an already closed
        ' reader.
        If dr Is Nothing = False Then dr.Close()
        sqlcmd.Dispose()

        Return False

    End Function



End Class
