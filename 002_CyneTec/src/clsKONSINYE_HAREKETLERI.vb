' Maps one KONSINYE_HAREKETLERI row to public fields and moves it between a local SQL Server
' Compact database (dbConnCE) and a SQL Server database (dbConn). The constructor makes sure the
' local table exists, building it from sysobjectsce/syscolumnsce metadata plus DefaultFieldList.
' The *_Local methods insert, update, delete and read one row by kon_RECno. Select_Online,
' UploadToServer and UploadToServerQuery read or write the server copy. Download_All_FromServer
' refills the local table from the server in one of three modes, and every path keys rows on
' kon_RECno.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' Each instance holds one row's values in public fields. Callers set kon_RECno before
''' Select_Local, Select_Online, Update_Local or Delete_Local. A kon_RECno of 0 marks a row not yet
''' numbered: Insert_Local, UploadToServer and UploadToServerQuery all branch on that value.
''' </summary>
Public Class clsKONSINYE_HAREKETLERI
    Implements IDisposable

    Public kon_RECno As Long = 0
    Public kon_RECid_DBCno As Integer = 0
    ''' <summary>
    ''' On the server this column is set equal to kon_RECno right after an insert, by both
    ''' UploadToServer and UploadToServerQuery.
    ''' </summary>
    Public kon_RECid_RECno As Long = 0
    Public kon_SpecRecno As Long = 0
    Public kon_iptal As Long = 0
    Public kon_fileid As Integer = 0
    Public kon_hidden As Long = 0
    Public kon_kilitli As Long = 0
    Public kon_degisti As Long = 0
    Public kon_checksum As Long = 0
    Public kon_create_user As Integer = 0
    ''' <summary>
    ''' 1900-01-01 is the "no date" value used throughout. The readers fall back to the same date
    ''' when a column is NULL, so an unset date survives a save and reload unchanged.
    ''' </summary>
    Public kon_create_date As DateTime = DateSerial(1900, 1, 1)
    Public kon_lastup_user As Integer = 0
    Public kon_lastup_date As DateTime = DateSerial(1900, 1, 1)
    Public kon_special1 As String = ""
    Public kon_special2 As String = ""
    Public kon_special3 As String = ""
    Public kon_firmano As Long = 0
    Public kon_subeno As Long = 0
    Public kon_tarih As DateTime = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' Held as Byte but written to an "int" column. Reading a stored value outside 0–255 fails the
    ''' Byte cast.
    ''' </summary>
    Public kon_tip As Byte = 0
    Public kon_normal_iade As Byte = 0
    Public kon_evrakno_seri As String = ""
    Public kon_evrakno_sira As Long = 0
    Public kon_satirno As Long = 0
    Public kon_belge_no As String = ""
    Public kon_belge_tarih As DateTime = DateSerial(1900, 1, 1)
    Public kon_stok_kod As String = ""
    Public kon_cari_kod As String = ""
    Public kon_satici_kod As String = ""
    Public kon_miktar As Double = 0
    Public kon_faturalanan As Double = 0
    Public kon_aciklama As String = ""
    Public kon_depono As Long = 0
    Public kon_malkabul_tarih As DateTime = DateSerial(1900, 1, 1)
    Public kon_sip_RECid_DBCno As Integer = 0
    Public kon_sip_RECid_RECno As Long = 0
    Public kon_islemgoren As Double = 0
    Public kon_karkonRecId_DBCn As Integer = 0
    Public kon_karkonRecId_RECn As Long = 0
    Public kon_netagirlik As Double = 0
    Public kon_brutagirlik As Double = 0
    Public kon_rehinmiktari As Double = 0
    Public kon_rehinfiyati As Double = 0
    Public kon_miktar2 As Double = 0
    Public kon_islemgoren2 As Double = 0
    Public kon_sandikmiktari As Double = 0
    Public kon_sandikfiyati As Double = 0
    Public kon_sevk_adresno As Integer = 0
    Public kon_cari_srm_merkez As String = ""
    Public kon_stok_srm_merkez As String = ""
    Public kons_parti_kodu As String = ""
    Public kons_lot_no As Long = 0
    Public kons_projekodu As String = ""


    ''' <summary>
    ''' Exists only in the local table. LoadFieldList, LoadFrom_SQLDataReader and
    ''' UploadToServerQuery never touch it, so it is never sent to or read from the server.
    ''' CreateTable_Local gives it DEFAULT 0.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Table name used by the metadata lookups, the generated queries and the table-existence
    ''' checks. Some SQL in this class spells the name out literally instead.
    ''' </summary>
    Private pTABLENAME As String = "KONSINYE_HAREKETLERI"
    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1" in Download_All_FromServer, so any value must begin
    ''' with " AND ". The download appends its own conditions to this field, and they remain for
    ''' later calls on the same instance.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Only resets fields, because the class keeps no connection or command between calls.
    ''' Assigning Nothing gives 0 to numbers, Nothing to strings and DateTime.MinValue to dates, not
    ''' the 1900 sentinel the initializers use.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        kon_RECno = Nothing
        kon_RECid_DBCno = Nothing
        kon_RECid_RECno = Nothing
        kon_SpecRecno = Nothing
        kon_iptal = Nothing
        kon_fileid = Nothing
        kon_hidden = Nothing
        kon_kilitli = Nothing
        kon_degisti = Nothing
        kon_checksum = Nothing
        kon_create_user = Nothing
        kon_create_date = Nothing
        kon_lastup_user = Nothing
        kon_lastup_date = Nothing
        kon_special1 = Nothing
        kon_special2 = Nothing
        kon_special3 = Nothing
        kon_firmano = Nothing
        kon_subeno = Nothing
        kon_tarih = Nothing
        kon_tip = Nothing
        kon_normal_iade = Nothing
        kon_evrakno_seri = Nothing
        kon_evrakno_sira = Nothing
        kon_satirno = Nothing
        kon_belge_no = Nothing
        kon_belge_tarih = Nothing
        kon_stok_kod = Nothing
        kon_cari_kod = Nothing
        kon_satici_kod = Nothing
        kon_miktar = Nothing
        kon_faturalanan = Nothing
        kon_aciklama = Nothing
        kon_depono = Nothing
        kon_malkabul_tarih = Nothing
        kon_sip_RECid_DBCno = Nothing
        kon_sip_RECid_RECno = Nothing
        kon_islemgoren = Nothing
        kon_karkonRecId_DBCn = Nothing
        kon_karkonRecId_RECn = Nothing
        kon_netagirlik = Nothing
        kon_brutagirlik = Nothing
        kon_rehinmiktari = Nothing
        kon_rehinfiyati = Nothing
        kon_miktar2 = Nothing
        kon_islemgoren2 = Nothing
        kon_sandikmiktari = Nothing
        kon_sandikfiyati = Nothing
        kon_sevk_adresno = Nothing
        kon_cari_srm_merkez = Nothing
        kon_stok_srm_merkez = Nothing
        kons_parti_kodu = Nothing
        kons_lot_no = Nothing
        kons_projekodu = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub
    ''' <summary>
    ''' Builds the local table from column metadata stored for this table name. The table gets an
    ''' identity MID key first, then every recorded column as nullable, then bTransfer. The field
    ''' list is then passed on to AddColumnsFromDefaultFieldList. Returns False on any error,
    ''' including when the table already exists.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo ErrLabel

        Dim Columns As ArrayList = New ArrayList
        Dim cmd As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand
        Dim sColumn As clsSyscolumns
        Dim i As Integer
        Dim id As Long
        Dim rdr As SqlServerCe.SqlCeDataReader

        With cmd
            .Connection = dbConnCE
            'Mevcut kolon var mı kontrol edelim!
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            ' If no sysobjectsce row matches, ExecuteScalar yields Nothing, which converts to 0.
            ' The column query then finds nothing and the table is created with only MID and
            ' bTransfer.
            id = .ExecuteScalar
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & id
            rdr = .ExecuteReader


            Do While rdr.Read
                sColumn = New clsSyscolumns
                sColumn.columnName = CType(rdr("name"), String)
                sColumn.xtype = CType(rdr("xtype"), Integer)
                sColumn.length = CType(rdr("length"), Integer)
                Columns.Add(sColumn)
            Loop
            rdr.Close()
            rdr.Dispose()

            ' Column text is appended in the order syscolumnsce returns rows. Each entry ends with
            ' a comma; the bTransfer entry closes the list, so no trailing comma needs removing.
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To Columns.Count - 1
                sColumn = CType(Columns.Item(i), clsSyscolumns)
                .CommandText = .CommandText & sColumn.columnName & " " & GetADOTypeCE(sColumn.xtype)
                ' Only types that map to NVARCHAR get a length. For example, a column named
                ' kon_stok_kod of length 25 becomes "kon_stok_kod nvarchar(25) NULL,", while an
                ' int column becomes "kon_x int NULL,".
                If UCase(GetADOTypeCE(sColumn.xtype)) = "NVARCHAR" Then .CommandText = .CommandText & "(" & sColumn.length & ")"
                .CommandText = .CommandText & " NULL,"
            Next
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"

            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        ' Receives the columns just read together with DefaultFieldList, so the outcome depends on
        ' both the recorded metadata and this class's own column list.
        AddColumnsFromDefaultFieldList(pTABLENAME, Columns, DefaultFieldList)

        Return True
' Reached by any runtime error in the method; the success path leaves through Return True first.
ErrLabel:
        If Not rdr Is Nothing Then rdr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row, including bTransfer. When kon_RECno is already
    ''' set (as with rows loaded from the server), that number is kept, so local and server numbers
    ''' match. Returns False if query generation or execution fails.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim rdr As SqlServerCe.SqlCeDataReader
        On Error GoTo ErrLabel

        Dim InsertCmd As String
        Dim sFields As clsFieldList
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim RetVal As Boolean = False

        sFields = New clsFieldList
        cmd = New SqlServerCe.SqlCeCommand

        ' Local numbering is MAX(kon_RECno)+1 over the local table. The result is stored back into
        ' this instance, so the caller sees the assigned number afterwards.
        If kon_RECno = 0 Then
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(kon_RECno) as MAXID" & _
                                " FROM KONSINYE_HAREKETLERI WHERE 1=1 "
                rdr = .ExecuteReader()
                If rdr.Read Then
                    If Not IsDBNull(rdr("MAXID")) = True Then
                        kon_RECno = CType(rdr("MAXID"), Long)
                    End If
                End If
                rdr.Close()
                rdr.Dispose()
                ' An empty table gives NULL, leaving kon_RECno at 0, so the first row gets 1; a
                ' table whose highest kon_RECno is 41 gives 42.
                kon_RECno = kon_RECno + 1
            End With
        End If

        With sFields
            ' One entry per column with its SQL type and current value; GenerateInsertQuery turns
            ' this list into the INSERT text.
            .Add(New clsFieldL("kon_RECno", "int", kon_RECno, "0", True, 0))
            .Add(New clsFieldL("kon_RECid_DBCno", "int", kon_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("kon_RECid_RECno", "int", kon_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("kon_SpecRecno", "int", kon_SpecRecno, "0", True, 0))
            .Add(New clsFieldL("kon_iptal", "int", kon_iptal, "0", True, 0))
            .Add(New clsFieldL("kon_fileid", "int", kon_fileid, "0", True, 0))
            .Add(New clsFieldL("kon_hidden", "int", kon_hidden, "0", True, 0))
            .Add(New clsFieldL("kon_kilitli", "int", kon_kilitli, "0", True, 0))
            .Add(New clsFieldL("kon_degisti", "int", kon_degisti, "0", True, 0))
            .Add(New clsFieldL("kon_checksum", "int", kon_checksum, "0", True, 0))
            .Add(New clsFieldL("kon_create_user", "int", kon_create_user, "0", True, 0))
            .Add(New clsFieldL("kon_create_date", "datetime", kon_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("kon_lastup_user", "int", kon_lastup_user, "0", True, 0))
            .Add(New clsFieldL("kon_lastup_date", "datetime", kon_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("kon_special1", "nvarchar", kon_special1, "", True, 0))
            .Add(New clsFieldL("kon_special2", "nvarchar", kon_special2, "", True, 0))
            .Add(New clsFieldL("kon_special3", "nvarchar", kon_special3, "", True, 0))
            .Add(New clsFieldL("kon_firmano", "int", kon_firmano, "0", True, 0))
            .Add(New clsFieldL("kon_subeno", "int", kon_subeno, "0", True, 0))
            .Add(New clsFieldL("kon_tarih", "datetime", kon_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("kon_tip", "int", kon_tip, "0", True, 0))
            .Add(New clsFieldL("kon_normal_iade", "int", kon_normal_iade, "0", True, 0))
            .Add(New clsFieldL("kon_evrakno_seri", "nvarchar", kon_evrakno_seri, "", True, 0))
            .Add(New clsFieldL("kon_evrakno_sira", "int", kon_evrakno_sira, "0", True, 0))
            .Add(New clsFieldL("kon_satirno", "int", kon_satirno, "0", True, 0))
            .Add(New clsFieldL("kon_belge_no", "nvarchar", kon_belge_no, "", True, 0))
            .Add(New clsFieldL("kon_belge_tarih", "datetime", kon_belge_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("kon_stok_kod", "nvarchar", kon_stok_kod, "", True, 0))
            .Add(New clsFieldL("kon_cari_kod", "nvarchar", kon_cari_kod, "", True, 0))
            .Add(New clsFieldL("kon_satici_kod", "nvarchar", kon_satici_kod, "", True, 0))
            .Add(New clsFieldL("kon_miktar", "float", kon_miktar, "0", True, 0))
            .Add(New clsFieldL("kon_faturalanan", "float", kon_faturalanan, "0", True, 0))
            .Add(New clsFieldL("kon_aciklama", "nvarchar", kon_aciklama, "", True, 0))
            .Add(New clsFieldL("kon_depono", "int", kon_depono, "0", True, 0))
            .Add(New clsFieldL("kon_malkabul_tarih", "datetime", kon_malkabul_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("kon_sip_RECid_DBCno", "int", kon_sip_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("kon_sip_RECid_RECno", "int", kon_sip_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("kon_islemgoren", "float", kon_islemgoren, "0", True, 0))
            .Add(New clsFieldL("kon_karkonRecId_DBCn", "int", kon_karkonRecId_DBCn, "0", True, 0))
            .Add(New clsFieldL("kon_karkonRecId_RECn", "int", kon_karkonRecId_RECn, "0", True, 0))
            .Add(New clsFieldL("kon_netagirlik", "float", kon_netagirlik, "0", True, 0))
            .Add(New clsFieldL("kon_brutagirlik", "float", kon_brutagirlik, "0", True, 0))
            .Add(New clsFieldL("kon_rehinmiktari", "float", kon_rehinmiktari, "0", True, 0))
            .Add(New clsFieldL("kon_rehinfiyati", "float", kon_rehinfiyati, "0", True, 0))
            .Add(New clsFieldL("kon_miktar2", "float", kon_miktar2, "0", True, 0))
            .Add(New clsFieldL("kon_islemgoren2", "float", kon_islemgoren2, "0", True, 0))
            .Add(New clsFieldL("kon_sandikmiktari", "float", kon_sandikmiktari, "0", True, 0))
            .Add(New clsFieldL("kon_sandikfiyati", "float", kon_sandikfiyati, "0", True, 0))
            .Add(New clsFieldL("kon_sevk_adresno", "int", kon_sevk_adresno, "0", True, 0))
            .Add(New clsFieldL("kon_cari_srm_merkez", "nvarchar", kon_cari_srm_merkez, "", True, 0))
            .Add(New clsFieldL("kon_stok_srm_merkez", "nvarchar", kon_stok_srm_merkez, "", True, 0))
            .Add(New clsFieldL("kons_parti_kodu", "nvarchar", kons_parti_kodu, "", True, 0))
            .Add(New clsFieldL("kons_lot_no", "int", kons_lot_no, "0", True, 0))
            .Add(New clsFieldL("kons_projekodu", "nvarchar", kons_projekodu, "", True, 0))
            ' Unlike LoadFieldList, this list includes bTransfer, which only the local table has.
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))
        End With

        ' An empty string means no query could be built; it is treated like a runtime error, so
        ' the method returns False.
        InsertCmd = GenerateInsertQuery(pTABLENAME, sFields)
        If InsertCmd = String.Empty Then
            GoTo ErrLabel
        End If
        With cmd
            .CommandText = InsertCmd
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
ErrLabel:
        If Not rdr Is Nothing Then rdr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Rewrites every local column, including kon_RECno itself and bTransfer, for the row whose
    ''' kon_RECno matches. There is no error handler, so failures reach the caller as exceptions.
    ''' Otherwise it returns True even when no row matched.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim RetVal As Boolean = False

        cmd = New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Text values are trimmed and each single quote is replaced by a space before being
            ' placed inside quotes, e.g. " O'K " is stored as "O K". Doubles go through
            ' CommaToPoint and dates through SQLDateTime before being spliced in.
            .CommandText = "UPDATE KONSINYE_HAREKETLERI SET " & _
                        "kon_RECno = " & kon_RECno & _
                        ",kon_RECid_DBCno = " & kon_RECid_DBCno & _
                        ",kon_RECid_RECno = " & kon_RECid_RECno & _
                        ",kon_SpecRecno = " & kon_SpecRecno & _
                        ",kon_iptal = " & kon_iptal & _
                        ",kon_fileid = " & kon_fileid & _
                        ",kon_hidden = " & kon_hidden & _
                        ",kon_kilitli = " & kon_kilitli & _
                        ",kon_degisti = " & kon_degisti & _
                        ",kon_checksum = " & kon_checksum & _
                        ",kon_create_user = " & kon_create_user & _
                        ",kon_create_date = " & SQLDateTime(kon_create_date) & _
                        ",kon_lastup_user = " & kon_lastup_user & _
                        ",kon_lastup_date = " & SQLDateTime(kon_lastup_date) & _
                        ",kon_special1 = '" & Replace(Trim(kon_special1), "'", " ") & _
                        "',kon_special2 = '" & Replace(Trim(kon_special2), "'", " ") & _
                        "',kon_special3 = '" & Replace(Trim(kon_special3), "'", " ") & _
                        "',kon_firmano = " & kon_firmano & _
                        ",kon_subeno = " & kon_subeno & _
                        ",kon_tarih = " & SQLDateTime(kon_tarih) & _
                        ",kon_tip = " & kon_tip & _
                        ",kon_normal_iade = " & kon_normal_iade & _
                        ",kon_evrakno_seri = '" & Replace(Trim(kon_evrakno_seri), "'", " ") & _
                        "',kon_evrakno_sira = " & kon_evrakno_sira & _
                        ",kon_satirno = " & kon_satirno & _
                        ",kon_belge_no = '" & Replace(Trim(kon_belge_no), "'", " ") & _
                        "',kon_belge_tarih = " & SQLDateTime(kon_belge_tarih) & _
                        ",kon_stok_kod = '" & Replace(Trim(kon_stok_kod), "'", " ") & _
                        "',kon_cari_kod = '" & Replace(Trim(kon_cari_kod), "'", " ") & _
                        "',kon_satici_kod = '" & Replace(Trim(kon_satici_kod), "'", " ") & _
                        "',kon_miktar = " & CommaToPoint(kon_miktar) & _
                        ",kon_faturalanan = " & CommaToPoint(kon_faturalanan) & _
                        ",kon_aciklama = '" & Replace(Trim(kon_aciklama), "'", " ") & _
                        "',kon_depono = " & kon_depono & _
                        ",kon_malkabul_tarih = " & SQLDateTime(kon_malkabul_tarih) & _
                        ",kon_sip_RECid_DBCno = " & kon_sip_RECid_DBCno & _
                        ",kon_sip_RECid_RECno = " & kon_sip_RECid_RECno & _
                        ",kon_islemgoren = " & CommaToPoint(kon_islemgoren) & _
                        ",kon_karkonRecId_DBCn = " & kon_karkonRecId_DBCn & _
                        ",kon_karkonRecId_RECn = " & kon_karkonRecId_RECn & _
                        ",kon_netagirlik = " & CommaToPoint(kon_netagirlik) & _
                        ",kon_brutagirlik = " & CommaToPoint(kon_brutagirlik) & _
                        ",kon_rehinmiktari = " & CommaToPoint(kon_rehinmiktari) & _
                        ",kon_rehinfiyati = " & CommaToPoint(kon_rehinfiyati) & _
                        ",kon_miktar2 = " & CommaToPoint(kon_miktar2) & _
                        ",kon_islemgoren2 = " & CommaToPoint(kon_islemgoren2) & _
                        ",kon_sandikmiktari = " & CommaToPoint(kon_sandikmiktari) & _
                        ",kon_sandikfiyati = " & CommaToPoint(kon_sandikfiyati) & _
                        ",kon_sevk_adresno = " & kon_sevk_adresno & _
                        ",kon_cari_srm_merkez = '" & Replace(Trim(kon_cari_srm_merkez), "'", " ") & _
                        "',kon_stok_srm_merkez = '" & Replace(Trim(kon_stok_srm_merkez), "'", " ") & _
                        "',kons_parti_kodu = '" & Replace(Trim(kons_parti_kodu), "'", " ") & _
                        "',kons_lot_no = " & kons_lot_no & _
                        ",kons_projekodu = '" & Replace(Trim(kons_projekodu), "'", " ") & _
                        "' ,bTransfer = " & bTransfer & _
                        " WHERE kon_RECno = " & kon_RECno
            ' An UPDATE matching no row affects zero rows and raises nothing, so a missing row is
            ' not reported.
            .ExecuteNonQuery()
            .Dispose()
        End With

        RetVal = True

        Return RetVal
    End Function

    ''' <summary>
    ''' Removes the local row with the current kon_RECno. There is no error handler, so failures
    ''' reach the caller, and a kon_RECno of 0 targets rows stored with 0.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As SqlServerCe.SqlCeCommand

        cmd = New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM KONSINYE_HAREKETLERI WHERE kon_RECno = " & kon_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row with the current kon_RECno into this instance. NULL columns become the
    ''' field defaults (0, "" or 1900-01-01). Returns False only when the local connection is
    ''' closed; an exception in the query reaches the caller.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim rdr As SqlServerCe.SqlCeDataReader
        Dim RetVal As Boolean = False

        cmd = New SqlServerCe.SqlCeCommand
        ' Exit Function returns the default Boolean, False, without running the query.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM KONSINYE_HAREKETLERI WHERE kon_RECno = " & kon_RECno
            rdr = .ExecuteReader()
            ' When no row matches, the fields keep their previous values and the method still
            ' returns True, so True does not prove the row exists.
            If rdr.Read Then
                kon_RECno = CType(IfDBNull(rdr("kon_RECno"), 0), Long)
                kon_RECid_DBCno = CType(IfDBNull(rdr("kon_RECid_DBCno"), 0), Integer)
                kon_RECid_RECno = CType(IfDBNull(rdr("kon_RECid_RECno"), 0), Long)
                kon_SpecRecno = CType(IfDBNull(rdr("kon_SpecRecno"), 0), Long)
                kon_iptal = CType(IfDBNull(rdr("kon_iptal"), 0), Long)
                kon_fileid = CType(IfDBNull(rdr("kon_fileid"), 0), Integer)
                kon_hidden = CType(IfDBNull(rdr("kon_hidden"), 0), Long)
                kon_kilitli = CType(IfDBNull(rdr("kon_kilitli"), 0), Long)
                kon_degisti = CType(IfDBNull(rdr("kon_degisti"), 0), Long)
                kon_checksum = CType(IfDBNull(rdr("kon_checksum"), 0), Long)
                kon_create_user = CType(IfDBNull(rdr("kon_create_user"), 0), Integer)
                kon_create_date = CType(IfDBNull(rdr("kon_create_date"), DateSerial(1900, 1, 1)), Date)
                kon_lastup_user = CType(IfDBNull(rdr("kon_lastup_user"), 0), Integer)
                kon_lastup_date = CType(IfDBNull(rdr("kon_lastup_date"), DateSerial(1900, 1, 1)), Date)
                kon_special1 = CType(IfDBNull(rdr("kon_special1"), ""), String)
                kon_special2 = CType(IfDBNull(rdr("kon_special2"), ""), String)
                kon_special3 = CType(IfDBNull(rdr("kon_special3"), ""), String)
                kon_firmano = CType(IfDBNull(rdr("kon_firmano"), 0), Long)
                kon_subeno = CType(IfDBNull(rdr("kon_subeno"), 0), Long)
                kon_tarih = CType(IfDBNull(rdr("kon_tarih"), DateSerial(1900, 1, 1)), Date)
                kon_tip = CType(IfDBNull(rdr("kon_tip"), 0), Byte)
                kon_normal_iade = CType(IfDBNull(rdr("kon_normal_iade"), 0), Byte)
                kon_evrakno_seri = CType(IfDBNull(rdr("kon_evrakno_seri"), ""), String)
                kon_evrakno_sira = CType(IfDBNull(rdr("kon_evrakno_sira"), 0), Long)
                kon_satirno = CType(IfDBNull(rdr("kon_satirno"), 0), Long)
                kon_belge_no = CType(IfDBNull(rdr("kon_belge_no"), ""), String)
                kon_belge_tarih = CType(IfDBNull(rdr("kon_belge_tarih"), DateSerial(1900, 1, 1)), Date)
                kon_stok_kod = CType(IfDBNull(rdr("kon_stok_kod"), ""), String)
                kon_cari_kod = CType(IfDBNull(rdr("kon_cari_kod"), ""), String)
                kon_satici_kod = CType(IfDBNull(rdr("kon_satici_kod"), ""), String)
                kon_miktar = CType(IfDBNull(rdr("kon_miktar"), 0), Double)
                kon_faturalanan = CType(IfDBNull(rdr("kon_faturalanan"), 0), Double)
                kon_aciklama = CType(IfDBNull(rdr("kon_aciklama"), ""), String)
                kon_depono = CType(IfDBNull(rdr("kon_depono"), 0), Long)
                kon_malkabul_tarih = CType(IfDBNull(rdr("kon_malkabul_tarih"), DateSerial(1900, 1, 1)), Date)
                kon_sip_RECid_DBCno = CType(IfDBNull(rdr("kon_sip_RECid_DBCno"), 0), Integer)
                kon_sip_RECid_RECno = CType(IfDBNull(rdr("kon_sip_RECid_RECno"), 0), Long)
                kon_islemgoren = CType(IfDBNull(rdr("kon_islemgoren"), 0), Double)
                kon_karkonRecId_DBCn = CType(IfDBNull(rdr("kon_karkonRecId_DBCn"), 0), Integer)
                kon_karkonRecId_RECn = CType(IfDBNull(rdr("kon_karkonRecId_RECn"), 0), Long)
                kon_netagirlik = CType(IfDBNull(rdr("kon_netagirlik"), 0), Double)
                kon_brutagirlik = CType(IfDBNull(rdr("kon_brutagirlik"), 0), Double)
                kon_rehinmiktari = CType(IfDBNull(rdr("kon_rehinmiktari"), 0), Double)
                kon_rehinfiyati = CType(IfDBNull(rdr("kon_rehinfiyati"), 0), Double)
                kon_miktar2 = CType(IfDBNull(rdr("kon_miktar2"), 0), Double)
                kon_islemgoren2 = CType(IfDBNull(rdr("kon_islemgoren2"), 0), Double)
                kon_sandikmiktari = CType(IfDBNull(rdr("kon_sandikmiktari"), 0), Double)
                kon_sandikfiyati = CType(IfDBNull(rdr("kon_sandikfiyati"), 0), Double)
                kon_sevk_adresno = CType(IfDBNull(rdr("kon_sevk_adresno"), 0), Integer)
                kon_cari_srm_merkez = CType(IfDBNull(rdr("kon_cari_srm_merkez"), ""), String)
                kon_stok_srm_merkez = CType(IfDBNull(rdr("kon_stok_srm_merkez"), ""), String)
                kons_parti_kodu = CType(IfDBNull(rdr("kons_parti_kodu"), ""), String)
                kons_lot_no = CType(IfDBNull(rdr("kons_lot_no"), 0), Long)
                kons_projekodu = CType(IfDBNull(rdr("kons_projekodu"), ""), String)
                ' bTransfer has no NULL fallback, unlike every other column read here. It relies
                ' on the DEFAULT 0 given by CreateTable_Local.
                bTransfer = CType(rdr("bTransfer"), Long)
            End If
            rdr.Close()
            rdr.Dispose()
            .Dispose()
            RetVal = True
        End With

        Return RetVal
    End Function

    ''' <summary>
    ''' bConnectedRightNow is True when the server connection was already open on entry. Only a
    ''' connection opened here is closed, on success and on error.
    ''' </summary>
    Public Function Select_Online() As Boolean
        ' Any error jumps to the cleanup at ErrLabel, which returns False.
        On Error GoTo ErrLabel

        Dim cmd As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim RetVal As Boolean = False
        Dim sFields As clsFieldList
        Dim bConnectedRightNow As Boolean

        cmd = New SqlClient.SqlCommand
        sFields = New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bConnectedRightNow = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return RetVal
            End If
        Else
            bConnectedRightNow = True
        End If

        ' The server column list deliberately leaves out bTransfer, so the local transfer flag is
        ' unaffected by this read.
        sFields = LoadFieldList()

        With cmd
            ' The filter is glued directly onto GenerateSelectQuery's output, so the spacing
            ' between them depends on the text that function returns.
            .CommandText = GenerateSelectQuery(pTABLENAME, sFields) & _
                            "WHERE kon_RECno = " & kon_RECno
            .Connection = dbConn
            rdr = .ExecuteReader()
        End With

        ' Each returned row is copied into this same instance, so with several matches the last
        ' row read wins. With none, the fields stay unchanged and the method still returns True.
        Do While rdr.Read
            LoadFrom_SQLDataReader(rdr, Me)
        Loop

        rdr.Close()
        RetVal = True

        If bConnectedRightNow = False Then Call StopDBConn()
        Return RetVal
ErrLabel:
        If Not rdr Is Nothing Then
            rdr.Close()
        End If
        If bConnectedRightNow = False Then Call StopDBConn()
        Return RetVal
    End Function

    ''' <summary>
    ''' Sends this row to the server inside the caller's transaction: an INSERT when kon_RECno is 0,
    ''' otherwise an UPDATE keyed on kon_RECno. Only the in-memory fields change; the local table is
    ''' not written here. Commit or rollback is left to the caller. Errors show a message box and
    ''' return False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo ErrLabel

        Dim bConnectedRightNow As Boolean
        Dim cmd As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim ExecStr As String
        Dim RetVal As Boolean = False
        Dim bIsNew As Boolean

        cmd = New SqlClient.SqlCommand

        ' The local connection must be open even though every statement below goes to the server;
        ' when it is closed the method returns False at once.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return RetVal
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnectedRightNow = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return RetVal
            End If
        Else
            bConnectedRightNow = True
        End If

        cmd.Connection = dbConn
        ' Every statement in both branches runs on this command, so they all join the caller's
        ' transaction.
        cmd.Transaction = trans

        bIsNew = True
        ' A zero key means the server has not numbered the row yet, so it is inserted; any other
        ' value is treated as an existing server row.
        If kon_RECno = 0 Then
            bIsNew = True
        Else
            bIsNew = False
        End If

        If bIsNew = True Then
            ' The "kon_" prefix and LoadFieldList decide which columns go into the INSERT.
            ' bTransfer is not among them.
            ExecStr = GenerateInsertQueryOnline(pTABLENAME, "kon_", LoadFieldList())
            If ExecStr = String.Empty Then
                GoTo ErrLabel
            End If
            With cmd
                .CommandText = ExecStr
                .ExecuteNonQuery()
                ' @@IDENTITY refers to the row just inserted on this connection. That new row gets
                ' kon_RECid_RECno equal to its own server-assigned kon_RECno.
                .CommandText = "UPDATE KONSINYE_HAREKETLERI SET kon_RECid_RECno=kon_RECno WHERE kon_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' Reads the same identity back so the instance carries the server number. A later
                ' call then takes the UPDATE branch instead of inserting again.
                .CommandText = "select @@IDENTITY as RECid"
                rdr = .ExecuteReader
                If rdr.Read = True Then
                    ' Example: if the server assigns 1005, both the server row's kon_RECid_RECno
                    ' and this instance's kon_RECno become 1005.
                    Me.kon_RECno = CType(rdr("RECid"), Long)
                End If
                rdr.Close()
            End With
        Else
            ' GenerateUpdateQueryOnline supplies the SET list; the WHERE clause is added here so
            ' only the row with this kon_RECno changes.
            ExecStr = GenerateUpdateQueryOnline(pTABLENAME, "kon_", LoadFieldList())
            If ExecStr = String.Empty Then
                GoTo ErrLabel
            End If
            With cmd
                .CommandText = ExecStr & " WHERE kon_RECno = " & kon_RECno
                .ExecuteNonQuery()
            End With

        End If

        If bConnectedRightNow = False Then Call StopDBConn()
        Return True
' Shows the error number and description, closes any open reader, and closes the server connection
' only if this call opened it.
ErrLabel:
        RetVal = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not rdr Is Nothing Then rdr.Close()
        If bConnectedRightNow = False Then Call StopDBConn()
        Return RetVal
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. With both flags False it empties the local table
    ''' and reloads. With bKaldigiYerdenDevanEt it fetches only rows above the highest local
    ''' kon_RECno. With bOnlyModified it fetches rows whose kon_lastup_date is at or after the
    ''' newest local one. Progress goes to glb_ProsesMaxRecord and glb_ProsesActiveRecord. Returns
    ''' True also when cancelled midway.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo ErrLabel

        Dim cmd As SqlClient.SqlCommand
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim cmdCE_2 As SqlServerCe.SqlCeCommand
        Dim rdrCE As SqlServerCe.SqlCeDataReader
        Dim rdrCE2 As SqlServerCe.SqlCeDataReader
        Dim rdr As SqlClient.SqlDataReader
        Dim RetVal As Boolean = False
        Dim sFields As clsFieldList
        Dim bConnectedRightNow As Boolean
        Dim bInsert As Boolean
        Dim TmpCls As clsKONSINYE_HAREKETLERI

        cmd = New SqlClient.SqlCommand
        cmdCE = New SqlServerCe.SqlCeCommand
        sFields = New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bConnectedRightNow = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return RetVal
            End If
        Else
            bConnectedRightNow = True
        End If

        ' Both full-reload modes are handled here. The flag that resumes a reload is ignored when
        ' bOnlyModified is True.
        If bOnlyModified = False Then
            cmdCE_2 = New SqlServerCe.SqlCeCommand
            cmdCE_2.Connection = dbConnCE
            If bKaldigiYerdenDevanEt = False Then
                ' Clears every local row before the reload, so rows existing only locally,
                ' including unsent ones, are lost.
                cmdCE_2.CommandText = "DELETE FROM KONSINYE_HAREKETLERI"
                cmdCE_2.ExecuteNonQuery()
            Else
                ' Resume mode: the highest local number becomes a lower bound, e.g. a local
                ' maximum of 500 adds " AND kon_RECno > 500". An empty local table gives NULL,
                ' which IfDBNull turns into "> 0".
                cmdCE_2.CommandText = "SELECT MAX(kon_RECno) as MAX_RECno" & _
                                " FROM KONSINYE_HAREKETLERI WHERE 1=1 "
                rdrCE2 = cmdCE_2.ExecuteReader
                If rdrCE2.Read = True Then
                    sFilter = sFilter & " AND kon_RECno > " & IfDBNull(rdrCE2("MAX_RECno"), 0)
                End If
                rdrCE2.Close()
                rdrCE2.Dispose()
            End If
            cmdCE_2.Dispose()
        Else
            cmdCE.Connection = dbConnCE
            ' The current sFilter is applied to this local query too, so its conditions must be
            ' valid SQL on both databases.
            cmdCE.CommandText = "SELECT MAX(kon_lastup_date) as MAX_EditDate" & _
                                " FROM KONSINYE_HAREKETLERI WHERE 1=1 " & sFilter
            rdrCE = cmdCE.ExecuteReader
            If rdrCE.Read = True Then
                If IsDBNull(rdrCE("MAX_EditDate")) = False Then
                    ' The comparison is >=, so rows stamped with exactly the newest local date are
                    ' fetched again. The per-row existence check below then updates them instead
                    ' of duplicating them. With an empty local table no date condition is added.
                    sFilter = sFilter & " AND kon_lastup_date>=" & SQLDateTime(CDate(rdrCE("MAX_EditDate"))) & " "
                End If
            End If
            rdrCE.Close()
            rdrCE.Dispose()
            cmdCE.Dispose()
        End If

        With cmd
            .Connection = dbConn

            ' Counts the matching server rows so the progress total matches the rows the SELECT
            ' below will return.
            .CommandText = "SELECT COUNT(*) ToplamKayit" & _
                       " FROM KONSINYE_HAREKETLERI WITH (NOLOCK) WHERE 1=1 " & sFilter
            rdr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If rdr.Read = True Then
                glb_ProsesMaxRecord = IfDBNull(rdr("ToplamKayit"), 0)
            End If
            rdr.Close()

            sFields = LoadFieldList()
            ' Modified-only mode orders by kon_lastup_date then kon_RECno; the other modes order
            ' by kon_RECno alone.
            .CommandText = GenerateSelectQuery(pTABLENAME, sFields) & " WHERE 1 = 1 " & sFilter
            If bOnlyModified = True Then
                .CommandText = .CommandText & "  ORDER BY kon_lastup_date,kon_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY kon_RECno "
            End If

            rdr = .ExecuteReader()
        End With


        ' Rows are processed one at a time as the server reader advances, so the server reader
        ' stays open while local commands run.
        Do While rdr.Read
            glb_ProsesActiveRecord += 1
            ' The True argument skips the constructor's table check, avoiding a schema query for
            ' every downloaded row.
            TmpCls = New clsKONSINYE_HAREKETLERI(True)
            LoadFrom_SQLDataReader(rdr, TmpCls)

            ' With no filter, or in resume mode, each row is inserted without a check, because the
            ' local table was emptied or only higher numbers are fetched. VB's Or evaluates both
            ' sides, which is harmless here since neither side has side effects.
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                TmpCls.Insert_Local()
            Else
                ' Any other filtered download may meet rows already held locally, so each row's
                ' kon_RECno is looked up first.
                bInsert = True
                cmdCE = New SqlServerCe.SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "SELECT kon_RECno" & _
                                    " FROM KONSINYE_HAREKETLERI WHERE kon_RECno=" & TmpCls.kon_RECno
                rdrCE = cmdCE.ExecuteReader()
                If rdrCE.Read Then
                    bInsert = False
                End If
                rdrCE.Close()
                rdrCE.Dispose()
                cmdCE.Dispose()

                If bInsert = True Then
                    TmpCls.Insert_Local()
                Else
                    ' TmpCls.bTransfer is 0 because the reader never sets it, so an updated local
                    ' row gets bTransfer 0 as well.
                    TmpCls.Update_Local()
                End If
            End If

            ' Lets the UI process events, so glb_ProsesCanceled can be set during the loop.
            ' Cancelling stops the loop but keeps the rows already written, and the method still
            ' returns True.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit Do
        Loop

        rdr.Close()
        RetVal = True

        If bConnectedRightNow = False Then Call StopDBConn()
        Return RetVal
' Closes whichever readers were opened, closes the server connection only if this call opened it,
' and returns False.
ErrLabel:
        If IsNothing(rdr) = False Then rdr.Close()
        If IsNothing(rdrCE) = False Then rdrCE.Close()
        If IsNothing(rdrCE2) = False Then rdrCE2.Close()
        If bConnectedRightNow = False Then Call StopDBConn()
        Return RetVal
    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA.TABLES lists it. The method does nothing when
    ''' the local connection is closed, and errors reach the caller.
    ''' </summary>
    Public Sub DropTable()
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim TableExists As Boolean
        Dim rdr As SqlServerCe.SqlCeDataReader

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        cmd = New SqlServerCe.SqlCeCommand
        TableExists = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='KONSINYE_HAREKETLERI'"
            rdr = .ExecuteReader()
            If rdr.Read Then
                TableExists = True
            End If
            rdr.Close()
            rdr.Dispose()
            .Dispose()
            If TableExists = True Then
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "DROP TABLE KONSINYE_HAREKETLERI"
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End If
        End With
    End Sub

    ''' <summary>
    ''' When bNoControl is False and the local connection is open, creates the local table if it is
    ''' missing. An existing table is left as it is, even if its columns differ from this class.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl = True Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim TableExists As Boolean
        Dim rdr As SqlServerCe.SqlCeDataReader

        cmd = New SqlServerCe.SqlCeCommand
        TableExists = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            rdr = .ExecuteReader()
            If rdr.Read Then
                TableExists = True
            End If
            rdr.Close()
            rdr.Dispose()
            .Dispose()
        End With
        ' Runs before CreateTable_Local, which builds the table from the sysobjectsce/syscolumnsce
        ' rows for this table name.
        If bDownloadSysObjects = True Then
            DownloadSysObjects()
        End If
        If TableExists = False Then
            CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo ErrLabel

        Dim RetVal As String = ""

        ' Same rule as UploadToServer: a zero key inserts, any other value updates.
        If kon_RECno = 0 Then
            ' kon_RECno is left out so the server assigns it. kon_create_user and kon_lastup_user
            ' both take glb_User_no, and kon_lastup_date takes GETDATE(), regardless of this
            ' instance's fields. Text values drop single quotes the same way Update_Local does.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO KONSINYE_HAREKETLERI (" & _
                        "kon_RECid_DBCno" & _
                        ",kon_RECid_RECno" & _
                        ",kon_SpecRecno" & _
                        ",kon_iptal" & _
                        ",kon_fileid" & _
                        ",kon_hidden" & _
                        ",kon_kilitli" & _
                        ", kon_degisti" & _
                        ",kon_checksum" & _
                        ",kon_create_user" & _
                        ",kon_create_date" & _
                        ",kon_lastup_user" & _
                        ",kon_lastup_date" & _
                        ",kon_special1" & _
                        ", kon_special2" & _
                        ",kon_special3" & _
                        ",kon_firmano" & _
                        ",kon_subeno" & _
                        ",kon_tarih" & _
                        ",kon_tip" & _
                        ",kon_normal_iade" & _
                        ", kon_evrakno_seri" & _
                        ",kon_evrakno_sira" & _
                        ",kon_satirno" & _
                        ",kon_belge_no" & _
                        ",kon_belge_tarih" & _
                        ",kon_stok_kod" & _
                        ",kon_cari_kod" & _
                        ", kon_satici_kod" & _
                        ",kon_miktar" & _
                        ",kon_faturalanan" & _
                        ",kon_aciklama" & _
                        ",kon_depono" & _
                        ",kon_malkabul_tarih" & _
                        ",kon_sip_RECid_DBCno" & _
                        ", kon_sip_RECid_RECno" & _
                        ",kon_islemgoren" & _
                        ",kon_karkonRecId_DBCn" & _
                        ",kon_karkonRecId_RECn" & _
                        ",kon_netagirlik" & _
                        ",kon_brutagirlik" & _
                        ",kon_rehinmiktari" & _
                        ", kon_rehinfiyati" & _
                        ",kon_miktar2" & _
                        ",kon_islemgoren2" & _
                        ",kon_sandikmiktari" & _
                        ",kon_sandikfiyati" & _
                        ",kon_sevk_adresno" & _
                        ",kon_cari_srm_merkez" & _
                        ", kon_stok_srm_merkez" & _
                        ",kons_parti_kodu" & _
                        ",kons_lot_no" & _
                        ",kons_projekodu" & _
                        ") VALUES (" & _
                        kon_RECid_DBCno & _
                        "," & kon_RECid_RECno & _
                        "," & kon_SpecRecno & _
                        "," & kon_iptal & _
                        "," & kon_fileid & _
                        "," & kon_hidden & _
                        "," & kon_kilitli & _
                        "," & kon_degisti & _
                        "," & kon_checksum & _
                        "," & glb_User_no & _
                        ", " & SQLDateTime(kon_create_date) & _
                        "," & glb_User_no & _
                        ",GETDATE(),'" & Replace(Trim(kon_special1), "'", " ") & _
                        "','" & Replace(Trim(kon_special2), "'", " ") & _
                        "','" & Replace(Trim(kon_special3), "'", " ") & _
                        "'," & kon_firmano & _
                        "," & kon_subeno & _
                        "," & SQLDateTime(kon_tarih) & _
                        "," & kon_tip & _
                        ", " & kon_normal_iade & _
                        ",'" & Replace(Trim(kon_evrakno_seri), "'", " ") & _
                        "'," & kon_evrakno_sira & _
                        "," & kon_satirno & _
                        ",'" & Replace(Trim(kon_belge_no), "'", " ") & _
                        "'," & SQLDateTime(kon_belge_tarih) & _
                        ",'" & Replace(Trim(kon_stok_kod), "'", " ") & _
                        "','" & Replace(Trim(kon_cari_kod), "'", " ") & _
                        "','" & Replace(Trim(kon_satici_kod), "'", " ") & _
                        "'," & CommaToPoint(kon_miktar) & _
                        ", " & CommaToPoint(kon_faturalanan) & _
                        ",'" & Replace(Trim(kon_aciklama), "'", " ") & _
                        "'," & kon_depono & _
                        "," & SQLDateTime(kon_malkabul_tarih) & _
                        "," & kon_sip_RECid_DBCno & _
                        "," & kon_sip_RECid_RECno & _
                        "," & CommaToPoint(kon_islemgoren) & _
                        "," & kon_karkonRecId_DBCn & _
                        "," & kon_karkonRecId_RECn & _
                        "," & CommaToPoint(kon_netagirlik) & _
                        ", " & CommaToPoint(kon_brutagirlik) & _
                        "," & CommaToPoint(kon_rehinmiktari) & _
                        "," & CommaToPoint(kon_rehinfiyati) & _
                        "," & CommaToPoint(kon_miktar2) & _
                        "," & CommaToPoint(kon_islemgoren2) & _
                        "," & CommaToPoint(kon_sandikmiktari) & _
                        "," & CommaToPoint(kon_sandikfiyati) & _
                        "," & kon_sevk_adresno & _
                        ",'" & Replace(Trim(kon_cari_srm_merkez), "'", " ") & _
                        "','" & Replace(Trim(kon_stok_srm_merkez), "'", " ") & _
                        "', '" & Replace(Trim(kons_parti_kodu), "'", " ") & _
                        "'," & kons_lot_no & _
                        ",'" & Replace(Trim(kons_projekodu), "'", " ") & _
                        "' )" & vbNewLine
            ' Sets the new row's kon_RECid_RECno to its identity, matching the online insert path.
            UploadToServerQuery = UploadToServerQuery & "UPDATE KONSINYE_HAREKETLERI SET kon_RECid_RECno=kon_RECno WHERE kon_RECno=@@IDENTITY" & vbNewLine
            ' Places the new identity in the batch variable, since this instance's kon_RECno stays
            ' 0 here.
            UploadToServerQuery = UploadToServerQuery & "SELECT @kon_RECno=@@IDENTITY" & vbNewLine
        Else
            ' Leaves kon_create_date unchanged on the server and stamps kon_lastup_date with
            ' GETDATE(). kon_create_user and kon_lastup_user keep this instance's values.
            UploadToServerQuery = "UPDATE KONSINYE_HAREKETLERI SET kon_RECid_DBCno = " & kon_RECid_DBCno & _
                        ",kon_RECid_RECno = " & kon_RECid_RECno & _
                        ",kon_SpecRecno = " & kon_SpecRecno & _
                        ",kon_iptal = " & kon_iptal & _
                        ",kon_fileid = " & kon_fileid & _
                        ",kon_hidden = " & kon_hidden & _
                        ",kon_kilitli = " & kon_kilitli & _
                        ",kon_degisti = " & kon_degisti & _
                        ",kon_checksum = " & kon_checksum & _
                        ",kon_create_user = " & kon_create_user & _
                        ",kon_lastup_user = " & kon_lastup_user & _
                        ",kon_lastup_date = GETDATE(),kon_special1 = '" & Replace(Trim(kon_special1), "'", " ") & _
                        "',kon_special2 = '" & Replace(Trim(kon_special2), "'", " ") & _
                        "',kon_special3 = '" & Replace(Trim(kon_special3), "'", " ") & _
                        "',kon_firmano = " & kon_firmano & _
                        ",kon_subeno = " & kon_subeno & _
                        ",kon_tarih = " & SQLDateTime(kon_tarih) & _
                        ",kon_tip = " & kon_tip & _
                        ",kon_normal_iade = " & kon_normal_iade & _
                        ",kon_evrakno_seri = '" & Replace(Trim(kon_evrakno_seri), "'", " ") & _
                        "',kon_evrakno_sira = " & kon_evrakno_sira & _
                        ",kon_satirno = " & kon_satirno & _
                        ",kon_belge_no = '" & Replace(Trim(kon_belge_no), "'", " ") & _
                        "',kon_belge_tarih = " & SQLDateTime(kon_belge_tarih) & _
                        ",kon_stok_kod = '" & Replace(Trim(kon_stok_kod), "'", " ") & _
                        "',kon_cari_kod = '" & Replace(Trim(kon_cari_kod), "'", " ") & _
                        "',kon_satici_kod = '" & Replace(Trim(kon_satici_kod), "'", " ") & _
                        "',kon_miktar = " & CommaToPoint(kon_miktar) & _
                        ",kon_faturalanan = " & CommaToPoint(kon_faturalanan) & _
                        ",kon_aciklama = '" & Replace(Trim(kon_aciklama), "'", " ") & _
                        "',kon_depono = " & kon_depono & _
                        ",kon_malkabul_tarih = " & SQLDateTime(kon_malkabul_tarih) & _
                        ",kon_sip_RECid_DBCno = " & kon_sip_RECid_DBCno & _
                        ",kon_sip_RECid_RECno = " & kon_sip_RECid_RECno & _
                        ",kon_islemgoren = " & CommaToPoint(kon_islemgoren) & _
                        ",kon_karkonRecId_DBCn = " & kon_karkonRecId_DBCn & _
                        ",kon_karkonRecId_RECn = " & kon_karkonRecId_RECn & _
                        ",kon_netagirlik = " & CommaToPoint(kon_netagirlik) & _
                        ",kon_brutagirlik = " & CommaToPoint(kon_brutagirlik) & _
                        ",kon_rehinmiktari = " & CommaToPoint(kon_rehinmiktari) & _
                        ",kon_rehinfiyati = " & CommaToPoint(kon_rehinfiyati) & _
                        ",kon_miktar2 = " & CommaToPoint(kon_miktar2) & _
                        ",kon_islemgoren2 = " & CommaToPoint(kon_islemgoren2) & _
                        ",kon_sandikmiktari = " & CommaToPoint(kon_sandikmiktari) & _
                        ",kon_sandikfiyati = " & CommaToPoint(kon_sandikfiyati) & _
                        ",kon_sevk_adresno = " & kon_sevk_adresno & _
                        ",kon_cari_srm_merkez = '" & Replace(Trim(kon_cari_srm_merkez), "'", " ") & _
                        "',kon_stok_srm_merkez = '" & Replace(Trim(kon_stok_srm_merkez), "'", " ") & _
                        "',kons_parti_kodu = '" & Replace(Trim(kons_parti_kodu), "'", " ") & _
                        "',kons_lot_no = " & kons_lot_no & _
                        ",kons_projekodu = '" & Replace(Trim(kons_projekodu), "'", " ") & _
                        "' WHERE kon_RECno = " & kon_RECno
            ' Gives @kon_RECno the known key, so callers read the row number the same way after an
            ' update as after an insert.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @kon_RECno=" & kon_RECno & vbNewLine
        End If

        Exit Function
' The function name doubles as the result variable, so Exit Function above returns the built text;
' this path returns RetVal, which is "".
ErrLabel:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return RetVal
    End Function

    ''' <summary>
    ''' Fetches metadata for this table name; the constructor calls it on request before possibly
    ''' creating the table.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub
    ''' <summary>
    ''' Column list for server reads and writes, used by Select_Online, UploadToServer and
    ''' Download_All_FromServer. It has no bTransfer entry, and its columns must match the names
    ''' LoadFrom_SQLDataReader reads.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim sFields As clsFieldList

        sFields = New clsFieldList
        With sFields
            .Add(New clsFieldL("kon_RECno", "int", kon_RECno, 0, False, 0))
            .Add(New clsFieldL("kon_RECid_DBCno", "int", kon_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("kon_RECid_RECno", "int", kon_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("kon_SpecRecno", "int", kon_SpecRecno, 0, False, 0))
            .Add(New clsFieldL("kon_iptal", "int", kon_iptal, 0, False, 0))
            .Add(New clsFieldL("kon_fileid", "int", kon_fileid, 0, False, 0))
            .Add(New clsFieldL("kon_hidden", "int", kon_hidden, 0, False, 0))
            .Add(New clsFieldL("kon_kilitli", "int", kon_kilitli, 0, False, 0))
            .Add(New clsFieldL("kon_degisti", "int", kon_degisti, 0, False, 0))
            .Add(New clsFieldL("kon_checksum", "int", kon_checksum, 0, False, 0))
            .Add(New clsFieldL("kon_create_user", "int", kon_create_user, 0, False, 0))
            .Add(New clsFieldL("kon_create_date", "datetime", kon_create_date, 0, False, 0))
            .Add(New clsFieldL("kon_lastup_user", "int", kon_lastup_user, 0, False, 0))
            .Add(New clsFieldL("kon_lastup_date", "datetime", kon_lastup_date, 0, False, 0))
            .Add(New clsFieldL("kon_special1", "nvarchar", kon_special1, "", False, 0))
            .Add(New clsFieldL("kon_special2", "nvarchar", kon_special2, "", False, 0))
            .Add(New clsFieldL("kon_special3", "nvarchar", kon_special3, "", False, 0))
            .Add(New clsFieldL("kon_firmano", "int", kon_firmano, 0, False, 0))
            .Add(New clsFieldL("kon_subeno", "int", kon_subeno, 0, False, 0))
            .Add(New clsFieldL("kon_tarih", "datetime", kon_tarih, 0, False, 0))
            .Add(New clsFieldL("kon_tip", "int", kon_tip, 0, False, 0))
            .Add(New clsFieldL("kon_normal_iade", "int", kon_normal_iade, 0, False, 0))
            .Add(New clsFieldL("kon_evrakno_seri", "nvarchar", kon_evrakno_seri, "", False, 0))
            .Add(New clsFieldL("kon_evrakno_sira", "int", kon_evrakno_sira, 0, False, 0))
            .Add(New clsFieldL("kon_satirno", "int", kon_satirno, 0, False, 0))
            .Add(New clsFieldL("kon_belge_no", "nvarchar", kon_belge_no, "", False, 0))
            .Add(New clsFieldL("kon_belge_tarih", "datetime", kon_belge_tarih, 0, False, 0))
            .Add(New clsFieldL("kon_stok_kod", "nvarchar", kon_stok_kod, "", False, 0))
            .Add(New clsFieldL("kon_cari_kod", "nvarchar", kon_cari_kod, "", False, 0))
            .Add(New clsFieldL("kon_satici_kod", "nvarchar", kon_satici_kod, "", False, 0))
            .Add(New clsFieldL("kon_miktar", "float", kon_miktar, 0, False, 0))
            .Add(New clsFieldL("kon_faturalanan", "float", kon_faturalanan, 0, False, 0))
            .Add(New clsFieldL("kon_aciklama", "nvarchar", kon_aciklama, "", False, 0))
            .Add(New clsFieldL("kon_depono", "int", kon_depono, 0, False, 0))
            .Add(New clsFieldL("kon_malkabul_tarih", "datetime", kon_malkabul_tarih, 0, False, 0))
            .Add(New clsFieldL("kon_sip_RECid_DBCno", "int", kon_sip_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("kon_sip_RECid_RECno", "int", kon_sip_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("kon_islemgoren", "float", kon_islemgoren, 0, False, 0))
            .Add(New clsFieldL("kon_karkonRecId_DBCn", "int", kon_karkonRecId_DBCn, 0, False, 0))
            .Add(New clsFieldL("kon_karkonRecId_RECn", "int", kon_karkonRecId_RECn, 0, False, 0))
            .Add(New clsFieldL("kon_netagirlik", "float", kon_netagirlik, 0, False, 0))
            .Add(New clsFieldL("kon_brutagirlik", "float", kon_brutagirlik, 0, False, 0))
            .Add(New clsFieldL("kon_rehinmiktari", "float", kon_rehinmiktari, 0, False, 0))
            .Add(New clsFieldL("kon_rehinfiyati", "float", kon_rehinfiyati, 0, False, 0))
            .Add(New clsFieldL("kon_miktar2", "float", kon_miktar2, 0, False, 0))
            .Add(New clsFieldL("kon_islemgoren2", "float", kon_islemgoren2, 0, False, 0))
            .Add(New clsFieldL("kon_sandikmiktari", "float", kon_sandikmiktari, 0, False, 0))
            .Add(New clsFieldL("kon_sandikfiyati", "float", kon_sandikfiyati, 0, False, 0))
            .Add(New clsFieldL("kon_sevk_adresno", "int", kon_sevk_adresno, 0, False, 0))
            .Add(New clsFieldL("kon_cari_srm_merkez", "nvarchar", kon_cari_srm_merkez, "", False, 0))
            .Add(New clsFieldL("kon_stok_srm_merkez", "nvarchar", kon_stok_srm_merkez, "", False, 0))
            .Add(New clsFieldL("kons_parti_kodu", "nvarchar", kons_parti_kodu, "", False, 0))
            .Add(New clsFieldL("kons_lot_no", "int", kons_lot_no, 0, False, 0))
            .Add(New clsFieldL("kons_projekodu", "nvarchar", kons_projekodu, "", False, 0))
        End With
        Return sFields
    End Function
    ''' <summary>
    ''' Column list passed only to CreateTable_Local. Unlike LoadFieldList, each entry has True as
    ''' its fifth argument and a size as its last, e.g. 25 for kon_stok_kod and 8 for the float
    ''' columns. Text defaults are the SQL literal "''".
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim sFields As clsFieldList

        sFields = New clsFieldList
        With sFields
            .Add(New clsFieldL("kon_RECno", "int", kon_RECno, 0, True, 4))
            .Add(New clsFieldL("kon_RECid_DBCno", "int", kon_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("kon_RECid_RECno", "int", kon_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("kon_SpecRecno", "int", kon_SpecRecno, 0, True, 4))
            .Add(New clsFieldL("kon_iptal", "int", kon_iptal, 0, True, 2))
            .Add(New clsFieldL("kon_fileid", "int", kon_fileid, 0, True, 2))
            .Add(New clsFieldL("kon_hidden", "int", kon_hidden, 0, True, 2))
            .Add(New clsFieldL("kon_kilitli", "int", kon_kilitli, 0, True, 2))
            .Add(New clsFieldL("kon_degisti", "int", kon_degisti, 0, True, 2))
            .Add(New clsFieldL("kon_checksum", "int", kon_checksum, 0, True, 4))
            .Add(New clsFieldL("kon_create_user", "int", kon_create_user, 0, True, 2))
            .Add(New clsFieldL("kon_create_date", "datetime", kon_create_date, 0, True, 16))
            .Add(New clsFieldL("kon_lastup_user", "int", kon_lastup_user, 0, True, 2))
            .Add(New clsFieldL("kon_lastup_date", "datetime", kon_lastup_date, 0, True, 16))
            .Add(New clsFieldL("kon_special1", "nvarchar", kon_special1, "''", True, 4))
            .Add(New clsFieldL("kon_special2", "nvarchar", kon_special2, "''", True, 4))
            .Add(New clsFieldL("kon_special3", "nvarchar", kon_special3, "''", True, 4))
            .Add(New clsFieldL("kon_firmano", "int", kon_firmano, 0, True, 4))
            .Add(New clsFieldL("kon_subeno", "int", kon_subeno, 0, True, 4))
            .Add(New clsFieldL("kon_tarih", "datetime", kon_tarih, 0, True, 16))
            .Add(New clsFieldL("kon_tip", "int", kon_tip, 0, True, 1))
            .Add(New clsFieldL("kon_normal_iade", "int", kon_normal_iade, 0, True, 1))
            .Add(New clsFieldL("kon_evrakno_seri", "nvarchar", kon_evrakno_seri, "''", True, 4))
            .Add(New clsFieldL("kon_evrakno_sira", "int", kon_evrakno_sira, 0, True, 4))
            .Add(New clsFieldL("kon_satirno", "int", kon_satirno, 0, True, 4))
            .Add(New clsFieldL("kon_belge_no", "nvarchar", kon_belge_no, "''", True, 15))
            .Add(New clsFieldL("kon_belge_tarih", "datetime", kon_belge_tarih, 0, True, 16))
            .Add(New clsFieldL("kon_stok_kod", "nvarchar", kon_stok_kod, "''", True, 25))
            .Add(New clsFieldL("kon_cari_kod", "nvarchar", kon_cari_kod, "''", True, 25))
            .Add(New clsFieldL("kon_satici_kod", "nvarchar", kon_satici_kod, "''", True, 25))
            .Add(New clsFieldL("kon_miktar", "float", kon_miktar, 0, True, 8))
            .Add(New clsFieldL("kon_faturalanan", "float", kon_faturalanan, 0, True, 8))
            .Add(New clsFieldL("kon_aciklama", "nvarchar", kon_aciklama, "''", True, 50))
            .Add(New clsFieldL("kon_depono", "int", kon_depono, 0, True, 4))
            .Add(New clsFieldL("kon_malkabul_tarih", "datetime", kon_malkabul_tarih, 0, True, 16))
            .Add(New clsFieldL("kon_sip_RECid_DBCno", "int", kon_sip_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("kon_sip_RECid_RECno", "int", kon_sip_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("kon_islemgoren", "float", kon_islemgoren, 0, True, 8))
            .Add(New clsFieldL("kon_karkonRecId_DBCn", "int", kon_karkonRecId_DBCn, 0, True, 2))
            .Add(New clsFieldL("kon_karkonRecId_RECn", "int", kon_karkonRecId_RECn, 0, True, 4))
            .Add(New clsFieldL("kon_netagirlik", "float", kon_netagirlik, 0, True, 8))
            .Add(New clsFieldL("kon_brutagirlik", "float", kon_brutagirlik, 0, True, 8))
            .Add(New clsFieldL("kon_rehinmiktari", "float", kon_rehinmiktari, 0, True, 8))
            .Add(New clsFieldL("kon_rehinfiyati", "float", kon_rehinfiyati, 0, True, 8))
            .Add(New clsFieldL("kon_miktar2", "float", kon_miktar2, 0, True, 8))
            .Add(New clsFieldL("kon_islemgoren2", "float", kon_islemgoren2, 0, True, 8))
            .Add(New clsFieldL("kon_sandikmiktari", "float", kon_sandikmiktari, 0, True, 8))
            .Add(New clsFieldL("kon_sandikfiyati", "float", kon_sandikfiyati, 0, True, 8))
            .Add(New clsFieldL("kon_sevk_adresno", "int", kon_sevk_adresno, 0, True, 2))
            .Add(New clsFieldL("kon_cari_srm_merkez", "nvarchar", kon_cari_srm_merkez, "''", True, 25))
            .Add(New clsFieldL("kon_stok_srm_merkez", "nvarchar", kon_stok_srm_merkez, "''", True, 25))
            .Add(New clsFieldL("kons_parti_kodu", "nvarchar", kons_parti_kodu, "''", True, 25))
            .Add(New clsFieldL("kons_lot_no", "int", kons_lot_no, 0, True, 4))
            .Add(New clsFieldL("kons_projekodu", "nvarchar", kons_projekodu, "''", True, 25))
        End With
        Return sFields
    End Function
    ''' <summary>
    ''' Copies one server row into the given instance, turning NULLs into the same defaults as the
    ''' field initializers. Select_Online passes Me, and the download passes a fresh TmpCls per row.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cKONSINYE_HAREKETLERI As clsKONSINYE_HAREKETLERI)
        ' A column that is absent or fails its cast skips only that assignment, so the target
        ' keeps its previous value and no error reaches the caller.
        On Error Resume Next
        With cKONSINYE_HAREKETLERI
            .kon_RECno = CType(IfDBNull(dr("kon_RECno"), 0), Long)
            .kon_RECid_DBCno = CType(IfDBNull(dr("kon_RECid_DBCno"), 0), Integer)
            .kon_RECid_RECno = CType(IfDBNull(dr("kon_RECid_RECno"), 0), Long)
            .kon_SpecRecno = CType(IfDBNull(dr("kon_SpecRecno"), 0), Long)
            .kon_iptal = CType(IfDBNull(dr("kon_iptal"), 0), Long)
            .kon_fileid = CType(IfDBNull(dr("kon_fileid"), 0), Integer)
            .kon_hidden = CType(IfDBNull(dr("kon_hidden"), 0), Long)
            .kon_kilitli = CType(IfDBNull(dr("kon_kilitli"), 0), Long)
            .kon_degisti = CType(IfDBNull(dr("kon_degisti"), 0), Long)
            .kon_checksum = CType(IfDBNull(dr("kon_checksum"), 0), Long)
            .kon_create_user = CType(IfDBNull(dr("kon_create_user"), 0), Integer)
            .kon_create_date = CType(IfDBNull(dr("kon_create_date"), DateSerial(1900, 1, 1)), Date)
            .kon_lastup_user = CType(IfDBNull(dr("kon_lastup_user"), 0), Integer)
            .kon_lastup_date = CType(IfDBNull(dr("kon_lastup_date"), DateSerial(1900, 1, 1)), Date)
            .kon_special1 = CType(IfDBNull(dr("kon_special1"), ""), String)
            .kon_special2 = CType(IfDBNull(dr("kon_special2"), ""), String)
            .kon_special3 = CType(IfDBNull(dr("kon_special3"), ""), String)
            .kon_firmano = CType(IfDBNull(dr("kon_firmano"), 0), Long)
            .kon_subeno = CType(IfDBNull(dr("kon_subeno"), 0), Long)
            .kon_tarih = CType(IfDBNull(dr("kon_tarih"), DateSerial(1900, 1, 1)), Date)
            ' A stored value outside 0–255 overflows the Byte cast. Resume Next then leaves
            ' kon_tip unchanged.
            .kon_tip = CType(IfDBNull(dr("kon_tip"), 0), Byte)
            .kon_normal_iade = CType(IfDBNull(dr("kon_normal_iade"), 0), Byte)
            .kon_evrakno_seri = CType(IfDBNull(dr("kon_evrakno_seri"), ""), String)
            .kon_evrakno_sira = CType(IfDBNull(dr("kon_evrakno_sira"), 0), Long)
            .kon_satirno = CType(IfDBNull(dr("kon_satirno"), 0), Long)
            .kon_belge_no = CType(IfDBNull(dr("kon_belge_no"), ""), String)
            .kon_belge_tarih = CType(IfDBNull(dr("kon_belge_tarih"), DateSerial(1900, 1, 1)), Date)
            .kon_stok_kod = CType(IfDBNull(dr("kon_stok_kod"), ""), String)
            .kon_cari_kod = CType(IfDBNull(dr("kon_cari_kod"), ""), String)
            .kon_satici_kod = CType(IfDBNull(dr("kon_satici_kod"), ""), String)
            .kon_miktar = CType(IfDBNull(dr("kon_miktar"), 0), Double)
            .kon_faturalanan = CType(IfDBNull(dr("kon_faturalanan"), 0), Double)
            .kon_aciklama = CType(IfDBNull(dr("kon_aciklama"), ""), String)
            .kon_depono = CType(IfDBNull(dr("kon_depono"), 0), Long)
            .kon_malkabul_tarih = CType(IfDBNull(dr("kon_malkabul_tarih"), DateSerial(1900, 1, 1)), Date)
            .kon_sip_RECid_DBCno = CType(IfDBNull(dr("kon_sip_RECid_DBCno"), 0), Integer)
            .kon_sip_RECid_RECno = CType(IfDBNull(dr("kon_sip_RECid_RECno"), 0), Long)
            .kon_islemgoren = CType(IfDBNull(dr("kon_islemgoren"), 0), Double)
            .kon_karkonRecId_DBCn = CType(IfDBNull(dr("kon_karkonRecId_DBCn"), 0), Integer)
            .kon_karkonRecId_RECn = CType(IfDBNull(dr("kon_karkonRecId_RECn"), 0), Long)
            .kon_netagirlik = CType(IfDBNull(dr("kon_netagirlik"), 0), Double)
            .kon_brutagirlik = CType(IfDBNull(dr("kon_brutagirlik"), 0), Double)
            .kon_rehinmiktari = CType(IfDBNull(dr("kon_rehinmiktari"), 0), Double)
            .kon_rehinfiyati = CType(IfDBNull(dr("kon_rehinfiyati"), 0), Double)
            .kon_miktar2 = CType(IfDBNull(dr("kon_miktar2"), 0), Double)
            .kon_islemgoren2 = CType(IfDBNull(dr("kon_islemgoren2"), 0), Double)
            .kon_sandikmiktari = CType(IfDBNull(dr("kon_sandikmiktari"), 0), Double)
            .kon_sandikfiyati = CType(IfDBNull(dr("kon_sandikfiyati"), 0), Double)
            .kon_sevk_adresno = CType(IfDBNull(dr("kon_sevk_adresno"), 0), Integer)
            .kon_cari_srm_merkez = CType(IfDBNull(dr("kon_cari_srm_merkez"), ""), String)
            .kon_stok_srm_merkez = CType(IfDBNull(dr("kon_stok_srm_merkez"), ""), String)
            .kons_parti_kodu = CType(IfDBNull(dr("kons_parti_kodu"), ""), String)
            .kons_lot_no = CType(IfDBNull(dr("kons_lot_no"), 0), Long)
            .kons_projekodu = CType(IfDBNull(dr("kons_projekodu"), ""), String)
        End With
    End Sub
End Class
