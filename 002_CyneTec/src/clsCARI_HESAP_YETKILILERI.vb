Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' Holds one row of the CARI_HESAP_YETKILILERI table as public fields and copies it between the
''' local SQL Server Compact database on dbConnCE and the remote SQL Server on dbConn. mye_RECno is
''' the row key for every single-row select, update and delete. Download_All_FromServer fills the
''' local table from the server row by row. UploadToServer and UploadToServerQuery send one object
''' back to the server.
''' </summary>
Public Class clsCARI_HESAP_YETKILILERI
    Implements IDisposable

    Public mye_RECno As Int64 = 0
    Public mye_RECid_DBCno As Integer = 0
    ''' <summary>
    ''' After a server insert, UploadToServer and UploadToServerQuery set this column to the new
    ''' mye_RECno on the server.
    ''' </summary>
    Public mye_RECid_RECno As Int64 = 0
    Public mye_SpecRECno As Int64 = 0
    Public mye_iptal As Int64 = 0
    Public mye_fileid As Integer = 0
    Public mye_hidden As Int64 = 0
    Public mye_kilitli As Int64 = 0
    Public mye_degisti As Int64 = 0
    Public mye_checksum As Int64 = 0
    Public mye_create_user As Integer = 0
    ''' <summary>
    ''' The 1900-01-01 default matches the fallback used when a date column comes back as DBNull in
    ''' Select_Local and LoadFrom_SQLDataReader. An unset date and a NULL date therefore read back
    ''' as the same value.
    ''' </summary>
    Public mye_create_date As Date = DateSerial(1900, 1, 1)
    Public mye_lastup_user As Integer = 0
    Public mye_lastup_date As Date = DateSerial(1900, 1, 1)
    Public mye_special1 As String = ""
    Public mye_special2 As String = ""
    Public mye_special3 As String = ""
    Public mye_cari_kod As String = ""
    Public mye_adres_no As Int64 = 0
    Public mye_isim As String = ""
    Public mye_soyisim As String = ""
    Public mye_dogum_tarihi As Date = DateSerial(1900, 1, 1)
    Public mye_evlilik_tarihi As Date = DateSerial(1900, 1, 1)
    Public mye_es_isim As String = ""
    Public mye_es_dogum_tarihi As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' The four Byte fields are declared as "int" in every field list, but the object can only hold
    ''' 0 to 255. A larger value read from a reader fails to convert. In LoadFrom_SQLDataReader,
    ''' that failure is skipped and the field keeps its previous value.
    ''' </summary>
    Public mye_unvan As Byte = 0
    Public mye_hitap As Byte = 0
    Public mye_hisse As Byte = 0
    Public mye_tahsil As Byte = 0
    Public mye_dahili_telno As String = ""
    Public mye_email_adres As String = ""
    Public mye_cep_telno As String = ""
    Public mye_tc_kimlikno As String = ""
    Public mye_vergi_kimlikno As String = ""
    Public mye_dogum_yeri As String = ""
    Public mye_ev_cadde As String = ""
    Public mye_ev_sokak As String = ""
    Public mye_ev_posta_kodu As String = ""
    Public mye_ev_ilce As String = ""
    Public mye_ev_il As String = ""
    Public mye_ev_ulke As String = ""
    Public mye_is_telno As String = ""
    Public mye_ev_telno As String = ""

    ''' <summary>
    ''' Exists only in the local table: CreateTable_Local appends it with DEFAULT 0, and
    ''' Insert_Local and Update_Local write it. LoadFieldList leaves it out, so it is never sent to
    ''' or read from the server. A new object holds 0, and LoadFrom_SQLDataReader never sets it.
    ''' </summary>
    Public bTransfer As Int64

    Private pTABLENAME As String = "CARI_HESAP_YETKILILERI"

    ''' <summary>
    ''' A raw SQL fragment appended after "WHERE 1=1 ", so each condition must start with AND.
    ''' Download_All_FromServer appends to it and never clears it. Calling that method again on the
    ''' same instance therefore stacks the earlier conditions with the new ones.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Releases no database objects. It only resets fields: value-type fields become their type
    ''' default (0, or Date's default rather than 1900-01-01), and strings become Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mye_RECno = Nothing
        mye_RECid_DBCno = Nothing
        mye_RECid_RECno = Nothing
        mye_SpecRECno = Nothing
        mye_iptal = Nothing
        mye_fileid = Nothing
        mye_hidden = Nothing
        mye_kilitli = Nothing
        mye_degisti = Nothing
        mye_checksum = Nothing
        mye_create_user = Nothing
        mye_create_date = Nothing
        mye_lastup_user = Nothing
        mye_lastup_date = Nothing
        mye_special1 = Nothing
        mye_special2 = Nothing
        mye_special3 = Nothing
        mye_cari_kod = Nothing
        mye_adres_no = Nothing
        mye_isim = Nothing
        mye_soyisim = Nothing
        mye_dogum_tarihi = Nothing
        mye_evlilik_tarihi = Nothing
        mye_es_isim = Nothing
        mye_es_dogum_tarihi = Nothing
        mye_unvan = Nothing
        mye_hitap = Nothing
        mye_hisse = Nothing
        mye_tahsil = Nothing
        mye_dahili_telno = Nothing
        mye_email_adres = Nothing
        mye_cep_telno = Nothing
        mye_tc_kimlikno = Nothing
        mye_vergi_kimlikno = Nothing
        mye_dogum_yeri = Nothing
        mye_ev_cadde = Nothing
        mye_ev_sokak = Nothing
        mye_ev_posta_kodu = Nothing
        mye_ev_ilce = Nothing
        mye_ev_il = Nothing
        mye_ev_ulke = Nothing
        mye_is_telno = Nothing
        mye_ev_telno = Nothing

        bTransfer = Nothing

        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Builds the local table from column metadata in the local sysobjectsce and syscolumnsce
    ''' tables. It then passes the columns it found, plus DefaultFieldList, to
    ''' AddColumnsFromDefaultFieldList. Returns True on success; any error jumps to L0 and returns
    ''' False.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0
        Dim salColumns As New ArrayList
        Dim command As New SqlCeCommand
        Dim lId As Long
        Dim lobjsyscolumns As clsSyscolumns
        Dim intLoop As Integer
        Dim dtrSysColumns As SqlCeDataReader
        With command
            .Connection = dbConnCE
            ' If no sysobjectsce row carries the name, ExecuteScalar yields Nothing, which
            ' converts to 0. The column query then matches only rows with id 0, so normally the
            ' table gets just MID and bTransfer before AddColumnsFromDefaultFieldList runs.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            lId = command.ExecuteScalar()

            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & lId
            dtrSysColumns = .ExecuteReader()
            Do While dtrSysColumns.Read
                lobjsyscolumns = New clsSyscolumns
                lobjsyscolumns.columnName = dtrSysColumns.Item("name")
                lobjsyscolumns.xtype = dtrSysColumns.Item("xtype")
                lobjsyscolumns.length = dtrSysColumns.Item("length")
                salColumns.Add(lobjsyscolumns)
            Loop
            ' The reader is closed before the same command object is reused for the CREATE TABLE
            ' statement.
            dtrSysColumns.Close()
            dtrSysColumns.Dispose()
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is an extra local identity key. The row key used by every query in this class is
            ' still mye_RECno.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For intLoop = 0 To salColumns.Count - 1
                lobjsyscolumns = salColumns.Item(intLoop)
                ' Each column becomes "name type NULL,". The length is added only when
                ' GetADOTypeCE returns NVARCHAR, compared case-insensitively. For example, a
                ' column of that type with length 30 becomes "mye_isim <type>(30) NULL,".
                .CommandText = .CommandText & lobjsyscolumns.columnName & " " & GetADOTypeCE(lobjsyscolumns.xtype)
                If UCase(GetADOTypeCE(lobjsyscolumns.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & lobjsyscolumns.length & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next

            ' Every column piece ends in a comma, so this last column is what closes the
            ' parenthesis of the CREATE TABLE statement.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        AddColumnsFromDefaultFieldList(pTABLENAME, salColumns, DefaultFieldList())

        Return True
L0:
        ' Reached only through the error jump. The reader may never have been assigned if the
        ' failure came before ExecuteReader.
        If Not dtrSysColumns Is Nothing Then
            dtrSysColumns.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts the current field values into the local table. A key of 0 is replaced first, and a
    ''' nonzero key, such as one loaded from the server, is kept. Returns True after the insert. If
    ''' GenerateInsertQuery returns an empty string, control falls through into L0 and returns
    ''' False, as it does on any error.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo L0
        Dim lFieldList As New clsFieldList
        Dim lCommand As New SqlCeCommand
        Dim lSQLString As String
        Dim bResult As Boolean = False
        Dim dtr As SqlCeDataReader

        ' The next key is the local MAX plus one. For example, a local maximum of 41 gives 42. On
        ' an empty table MAX is DBNull, the field stays 0, and the first key becomes 1.
        If mye_RECno = 0 Then
            With lCommand
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(mye_RECno) as MAXID FROM CARI_HESAP_YETKILILERI WHERE 1=1 "

                dtr = .ExecuteReader
                If dtr.Read Then
                    If Not IsDBNull(dtr.Item("MAXID")) Then
                        mye_RECno = dtr.Item("MAXID")
                    End If
                End If
                dtr.Close()
                dtr.Dispose()
                mye_RECno += 1
            End With
        Else
        End If

        With lFieldList
            ' The row is described to GenerateInsertQuery as name, SQL type, current value, a
            ' default, True and 0. Date defaults are passed as the text "DateSerial(1900,1,1)"
            ' here, unlike the 0 used in LoadFieldList.
            .Add(New clsFieldL("mye_RECno", "int", mye_RECno, 0, True, 0))
            .Add(New clsFieldL("mye_RECid_DBCno", "int", mye_RECid_DBCno, 0, True, 0))
            .Add(New clsFieldL("mye_RECid_RECno", "int", mye_RECid_RECno, 0, True, 0))
            .Add(New clsFieldL("mye_SpecRECno", "int", mye_SpecRECno, 0, True, 0))
            .Add(New clsFieldL("mye_iptal", "int", mye_iptal, 0, True, 0))
            .Add(New clsFieldL("mye_fileid", "int", mye_fileid, 0, True, 0))
            .Add(New clsFieldL("mye_hidden", "int", mye_hidden, 0, True, 0))
            .Add(New clsFieldL("mye_kilitli", "int", mye_kilitli, 0, True, 0))
            .Add(New clsFieldL("mye_degisti", "int", mye_degisti, 0, True, 0))
            .Add(New clsFieldL("mye_checksum", "int", mye_checksum, 0, True, 0))
            .Add(New clsFieldL("mye_create_user", "int", mye_create_user, 0, True, 0))
            .Add(New clsFieldL("mye_create_date", "datetime", mye_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("mye_lastup_user", "int", mye_lastup_user, 0, True, 0))
            .Add(New clsFieldL("mye_lastup_date", "datetime", mye_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("mye_special1", "nvarchar", mye_special1, "", True, 0))
            .Add(New clsFieldL("mye_special2", "nvarchar", mye_special2, "", True, 0))
            .Add(New clsFieldL("mye_special3", "nvarchar", mye_special3, "", True, 0))
            .Add(New clsFieldL("mye_cari_kod", "nvarchar", mye_cari_kod, "", True, 0))
            .Add(New clsFieldL("mye_adres_no", "int", mye_adres_no, 0, True, 0))
            .Add(New clsFieldL("mye_isim", "nvarchar", mye_isim, "", True, 0))
            .Add(New clsFieldL("mye_soyisim", "nvarchar", mye_soyisim, "", True, 0))
            .Add(New clsFieldL("mye_dogum_tarihi", "datetime", mye_dogum_tarihi, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("mye_evlilik_tarihi", "datetime", mye_evlilik_tarihi, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("mye_es_isim", "nvarchar", mye_es_isim, "", True, 0))
            .Add(New clsFieldL("mye_es_dogum_tarihi", "datetime", mye_es_dogum_tarihi, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("mye_unvan", "int", mye_unvan, 0, True, 0))
            .Add(New clsFieldL("mye_hitap", "int", mye_hitap, 0, True, 0))
            .Add(New clsFieldL("mye_hisse", "int", mye_hisse, 0, True, 0))
            .Add(New clsFieldL("mye_tahsil", "int", mye_tahsil, 0, True, 0))
            .Add(New clsFieldL("mye_dahili_telno", "nvarchar", mye_dahili_telno, "", True, 0))
            .Add(New clsFieldL("mye_email_adres", "nvarchar", mye_email_adres, "", True, 0))
            .Add(New clsFieldL("mye_cep_telno", "nvarchar", mye_cep_telno, "", True, 0))
            .Add(New clsFieldL("mye_tc_kimlikno", "nvarchar", mye_tc_kimlikno, "", True, 0))
            .Add(New clsFieldL("mye_vergi_kimlikno", "nvarchar", mye_vergi_kimlikno, "", True, 0))
            .Add(New clsFieldL("mye_dogum_yeri", "nvarchar", mye_dogum_yeri, "", True, 0))
            .Add(New clsFieldL("mye_ev_cadde", "nvarchar", mye_ev_cadde, "", True, 0))
            .Add(New clsFieldL("mye_ev_sokak", "nvarchar", mye_ev_sokak, "", True, 0))
            .Add(New clsFieldL("mye_ev_posta_kodu", "nvarchar", mye_ev_posta_kodu, "", True, 0))
            .Add(New clsFieldL("mye_ev_ilce", "nvarchar", mye_ev_ilce, "", True, 0))
            .Add(New clsFieldL("mye_ev_il", "nvarchar", mye_ev_il, "", True, 0))
            .Add(New clsFieldL("mye_ev_ulke", "nvarchar", mye_ev_ulke, "", True, 0))
            .Add(New clsFieldL("mye_is_telno", "nvarchar", mye_is_telno, "", True, 0))
            .Add(New clsFieldL("mye_ev_telno", "nvarchar", mye_ev_telno, "", True, 0))

            ' bTransfer is part of the local insert but not of the server field list in
            ' LoadFieldList.
            .Add(New clsFieldL("bTransfer", "int", bTransfer, 0, True, 0))
        End With

        lSQLString = GenerateInsertQuery(pTABLENAME, lFieldList)
        If lSQLString = String.Empty Then
        Else
            With lCommand
                .CommandText = lSQLString
                .Connection = dbConnCE
                .ExecuteNonQuery()
                .Dispose()
            End With
            Return True
        End If

L0:
        ' dtr is only assigned when the key was 0, so it can still be Nothing here.
        If Not dtr Is Nothing Then
            dtr.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Overwrites every column, including bTransfer, of the local row whose mye_RECno equals the
    ''' field. There is no error handler, so failures reach the caller. The method returns True
    ''' whenever ExecuteNonQuery does not throw, even if no row matched the key.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim lCommand As New SqlCeCommand
        Dim bResult As Boolean = False

        With lCommand
            .Connection = dbConnCE
            ' Text values are trimmed and each single quote is replaced by a space before being
            ' quoted. For example, "it's " is stored as "it s". Numbers are concatenated as they
            ' are, and dates go through SQLDateTime.
            .CommandText = "UPDATE CARI_HESAP_YETKILILERI SET mye_RECno = " & mye_RECno _
                           & ",mye_RECid_DBCno = " & mye_RECid_DBCno _
                           & ",mye_RECid_RECno = " & mye_RECid_RECno _
                           & ",mye_SpecRECno = " & mye_SpecRECno _
                           & ",mye_iptal = " & mye_iptal _
                           & ",mye_fileid = " & mye_fileid _
                           & ",mye_hidden = " & mye_hidden _
                           & ",mye_kilitli = " & mye_kilitli _
                           & ",mye_degisti = " & mye_degisti _
                           & ",mye_checksum = " & mye_checksum _
                           & ",mye_create_user = " & mye_create_user _
                           & ",mye_create_date = " & SQLDateTime(mye_create_date) _
                           & ",mye_lastup_user = " & mye_lastup_user _
                           & ",mye_lastup_date = " & SQLDateTime(mye_lastup_date) _
                           & ",mye_special1 = '" & Replace(Trim(mye_special1), "'", " ") _
                           & "',mye_special2 = '" & Replace(Trim(mye_special2), "'", " ") _
                           & "',mye_special3 = '" & Replace(Trim(mye_special3), "'", " ") _
                           & "',mye_cari_kod = '" & Replace(Trim(mye_cari_kod), "'", " ") _
                           & "',mye_adres_no = " & mye_adres_no _
                           & ",mye_isim = '" & Replace(Trim(mye_isim), "'", " ") _
                           & "',mye_soyisim = '" & Replace(Trim(mye_soyisim), "'", " ") _
                           & "',mye_dogum_tarihi = " & SQLDateTime(mye_dogum_tarihi) _
                           & ",mye_evlilik_tarihi = " & SQLDateTime(mye_evlilik_tarihi) _
                           & ",mye_es_isim = '" & Replace(Trim(mye_es_isim), "'", " ") _
                           & "',mye_es_dogum_tarihi = " & SQLDateTime(mye_es_dogum_tarihi) _
                           & ",mye_unvan = " & mye_unvan _
                           & ",mye_hitap = " & mye_hitap _
                           & ",mye_hisse = " & mye_hisse _
                           & ",mye_tahsil = " & mye_tahsil _
                           & ",mye_dahili_telno = '" & Replace(Trim(mye_dahili_telno), "'", " ") _
                           & "',mye_email_adres = '" & Replace(Trim(mye_email_adres), "'", " ") _
                           & "',mye_cep_telno = '" & Replace(Trim(mye_cep_telno), "'", " ") _
                           & "',mye_tc_kimlikno = '" & Replace(Trim(mye_tc_kimlikno), "'", " ") _
                           & "',mye_vergi_kimlikno = '" & Replace(Trim(mye_vergi_kimlikno), "'", " ") _
                           & "',mye_dogum_yeri = '" & Replace(Trim(mye_dogum_yeri), "'", " ") _
                           & "',mye_ev_cadde = '" & Replace(Trim(mye_ev_cadde), "'", " ") _
                           & "',mye_ev_sokak = '" & Replace(Trim(mye_ev_sokak), "'", " ") _
                           & "',mye_ev_posta_kodu = '" & Replace(Trim(mye_ev_posta_kodu), "'", " ") _
                           & "',mye_ev_ilce = '" & Replace(Trim(mye_ev_ilce), "'", " ") _
                           & "',mye_ev_il = '" & Replace(Trim(mye_ev_il), "'", " ") _
                           & "',mye_ev_ulke = '" & Replace(Trim(mye_ev_ulke), "'", " ") _
                           & "',mye_is_telno = '" & Replace(Trim(mye_is_telno), "'", " ") _
                           & "',mye_ev_telno = '" & Replace(Trim(mye_ev_telno), "'", " ") _
                           & "' ,bTransfer = " & bTransfer _
                           & " WHERE mye_RECno = " & mye_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
    End Function

    ''' <summary>
    ''' Removes the local row with the current key. No matching row is not an error, and there is no
    ''' error handler, so exceptions reach the caller.
    ''' </summary>
    Public Sub Delete_Local()
        Dim lCommand As New SqlCeCommand

        With lCommand
            .Connection = dbConnCE
            .CommandText = "DELETE FROM CARI_HESAP_YETKILILERI WHERE mye_RECno = " & mye_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Fills this object from the local row whose mye_RECno equals the field. Returns False only
    ''' when the local connection is not open; that early exit leaves the function's default value.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim lCommand As New SqlCeCommand
        Dim dtr As SqlCeDataReader
        Dim bResult As Boolean = False

        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Function
        End If

        With lCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM CARI_HESAP_YETKILILERI WHERE mye_RECno = " & mye_RECno

            dtr = .ExecuteReader

            ' When no row matches, every field keeps its current value and the function still
            ' returns True. Callers cannot tell a miss from a hit by the result.
            If dtr.Read Then
                ' Each column falls back to 0, "" or 1900-01-01 when it is DBNull, matching the
                ' field initialisers.
                mye_RECno = IfDBNull(dtr.Item("mye_RECno"), 0)
                mye_RECid_DBCno = IfDBNull(dtr.Item("mye_RECid_DBCno"), 0)
                mye_RECid_RECno = IfDBNull(dtr.Item("mye_RECid_RECno"), 0)
                mye_SpecRECno = IfDBNull(dtr.Item("mye_SpecRECno"), 0)
                mye_iptal = IfDBNull(dtr.Item("mye_iptal"), 0)
                mye_fileid = IfDBNull(dtr.Item("mye_fileid"), 0)
                mye_hidden = IfDBNull(dtr.Item("mye_hidden"), 0)
                mye_kilitli = IfDBNull(dtr.Item("mye_kilitli"), 0)
                mye_degisti = IfDBNull(dtr.Item("mye_degisti"), 0)
                mye_checksum = IfDBNull(dtr.Item("mye_checksum"), 0)
                mye_create_user = IfDBNull(dtr.Item("mye_create_user"), 0)
                mye_create_date = IfDBNull(dtr.Item("mye_create_date"), DateSerial(1900, 1, 1))
                mye_lastup_user = IfDBNull(dtr.Item("mye_lastup_user"), 0)
                mye_lastup_date = IfDBNull(dtr.Item("mye_lastup_date"), DateSerial(1900, 1, 1))
                mye_special1 = IfDBNull(dtr.Item("mye_special1"), "")
                mye_special2 = IfDBNull(dtr.Item("mye_special2"), "")
                mye_special3 = IfDBNull(dtr.Item("mye_special3"), "")
                mye_cari_kod = IfDBNull(dtr.Item("mye_cari_kod"), "")
                mye_adres_no = IfDBNull(dtr.Item("mye_adres_no"), 0)
                mye_isim = IfDBNull(dtr.Item("mye_isim"), "")
                mye_soyisim = IfDBNull(dtr.Item("mye_soyisim"), "")
                mye_dogum_tarihi = IfDBNull(dtr.Item("mye_dogum_tarihi"), DateSerial(1900, 1, 1))
                mye_evlilik_tarihi = IfDBNull(dtr.Item("mye_evlilik_tarihi"), DateSerial(1900, 1, 1))
                mye_es_isim = IfDBNull(dtr.Item("mye_es_isim"), "")
                mye_es_dogum_tarihi = IfDBNull(dtr.Item("mye_es_dogum_tarihi"), DateSerial(1900, 1, 1))
                mye_unvan = IfDBNull(dtr.Item("mye_unvan"), 0)
                mye_hitap = IfDBNull(dtr.Item("mye_hitap"), 0)
                mye_hisse = IfDBNull(dtr.Item("mye_hisse"), 0)
                mye_tahsil = IfDBNull(dtr.Item("mye_tahsil"), 0)
                mye_dahili_telno = IfDBNull(dtr.Item("mye_dahili_telno"), "")
                mye_email_adres = IfDBNull(dtr.Item("mye_email_adres"), "")
                mye_cep_telno = IfDBNull(dtr.Item("mye_cep_telno"), "")
                mye_tc_kimlikno = IfDBNull(dtr.Item("mye_tc_kimlikno"), "")
                mye_vergi_kimlikno = IfDBNull(dtr.Item("mye_vergi_kimlikno"), "")
                mye_dogum_yeri = IfDBNull(dtr.Item("mye_dogum_yeri"), "")
                mye_ev_cadde = IfDBNull(dtr.Item("mye_ev_cadde"), "")
                mye_ev_sokak = IfDBNull(dtr.Item("mye_ev_sokak"), "")
                mye_ev_posta_kodu = IfDBNull(dtr.Item("mye_ev_posta_kodu"), "")
                mye_ev_ilce = IfDBNull(dtr.Item("mye_ev_ilce"), "")
                mye_ev_il = IfDBNull(dtr.Item("mye_ev_il"), "")
                mye_ev_ulke = IfDBNull(dtr.Item("mye_ev_ulke"), "")
                mye_is_telno = IfDBNull(dtr.Item("mye_is_telno"), "")
                mye_ev_telno = IfDBNull(dtr.Item("mye_ev_telno"), "")
                ' Unlike the other columns, bTransfer is read without an IfDBNull fallback. A
                ' DBNull here raises an error, and this method has no handler to catch it.
                bTransfer = dtr.Item("bTransfer")
            Else
                'bulunamadı.
            End If

            dtr.Close()
            dtr.Dispose()
            lCommand.Dispose()
            Return True
        End With
    End Function

    ''' <summary>
    ''' Reloads this object from the server row with the current key, using the LoadFieldList
    ''' columns. It opens the remote connection only if needed and closes it only when this call
    ''' opened it. Returns True after loading. Returns False on a connection failure or any error.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim lCommand As New SqlCommand
        Dim dtr As SqlDataReader
        Dim bResult As Boolean = False
        Dim lOK As Boolean
        Dim lFLIST As New clsFieldList
        ' Records whether the remote connection was open on entry, so the exit paths leave a
        ' caller's connection open.
        Dim bAlreadyOpen As Boolean

        If Not dbConn.State = ConnectionState.Open Then
            bAlreadyOpen = False
            lOK = StartDBConn()
            If Not lOK Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyOpen = True
        End If

        lFLIST = LoadFieldList()
        With lCommand
            ' The WHERE clause is appended directly to the GenerateSelectQuery text.
            .CommandText = GenerateSelectQuery(pTABLENAME, lFLIST) & "WHERE mye_RECno = " & mye_RECno
            .Connection = dbConn

            dtr = .ExecuteReader
        End With

        ' Every matching row is copied into Me in turn, so if more than one row shared the key the
        ' last one read would win.
        Do While dtr.Read()
            LoadFrom_SQLDataReader(dtr, Me)
        Loop
        dtr.Close()

        Select_Online = True

        If bAlreadyOpen = False Then
            StopDBConn()
        End If
        Exit Function
L0:
        If Not dtr Is Nothing Then
            dtr.Close()
        End If
        If bAlreadyOpen = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Writes this object to the server inside the caller's transaction; committing or rolling back
    ''' is left to the caller. The local connection must already be open. The remote connection is
    ''' opened if needed and closed only if this call opened it. A key of 0 means insert; any other
    ''' key means update.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo L1
        Dim lOnlineRecord As Boolean
        Dim lCommand As SqlCommand
        Dim dtr As SqlDataReader
        Dim lSQLString As String
        Dim bAlreadyOpen As Boolean
        Dim lOK As Boolean
        Dim bResult As Boolean = False

        lCommand = New SqlCommand

        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If Not dbConn.State = ConnectionState.Open Then
            bAlreadyOpen = False
            lOK = StartDBConn()
            If Not lOK Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyOpen = True
        End If

        lCommand.Connection = dbConn
        ' Every statement below runs in trans, so it must belong to dbConn. If the caller rolls
        ' back, the key already copied into mye_RECno stays in this object.
        lCommand.Transaction = trans

        lOnlineRecord = True

        If mye_RECno = 0 Then
            lOnlineRecord = True
        Else
            lOnlineRecord = False
        End If

        If lOnlineRecord = True Then
            ' The server insert is built from LoadFieldList with the "mye_" prefix, so bTransfer
            ' is never sent.
            lSQLString = GenerateInsertQueryOnline(pTABLENAME, "mye_", LoadFieldList)
            If lSQLString = String.Empty Then
                GoTo L1
            Else
                With lCommand
                    .CommandText = lSQLString
                    .ExecuteNonQuery()
                    ' Runs right after the insert, so @@IDENTITY still holds the key just
                    ' generated in this session. That lets the row copy its own key into
                    ' mye_RECid_RECno. For example, a new key 1057 makes mye_RECid_RECno 1057.
                    .CommandText = "UPDATE CARI_HESAP_YETKILILERI SET mye_RECid_RECno=mye_RECno WHERE mye_RECno=@@IDENTITY"
                    .ExecuteNonQuery()
                    ' This UPDATE inserts nothing, so @@IDENTITY is unchanged. Reading it back
                    ' makes mye_RECno nonzero, and a later call takes the update branch.
                    .CommandText = "select @@IDENTITY as RECid"
                    dtr = .ExecuteReader
                End With

                If dtr.Read Then
                    mye_RECno = dtr.Item("RECid")
                End If

                dtr.Close()
            End If
        Else
            lSQLString = GenerateUpdateQueryOnline(pTABLENAME, "mye_", LoadFieldList)
            If lSQLString = String.Empty Then
                GoTo L1
            Else
                With lCommand
                    ' Updates only the server row whose key equals the current mye_RECno. The
                    ' local row is not touched.
                    .CommandText = lSQLString & " WHERE mye_RECno = " & mye_RECno
                    .ExecuteNonQuery()
                End With
            End If
        End If

        If bAlreadyOpen = False Then
            StopDBConn()
        End If
        Return True
L1:
        If Not dtr Is Nothing Then
            dtr.Close()
        End If
        ' lOK is True only when this call opened the remote connection, so a connection the caller
        ' opened is left open here.
        If bAlreadyOpen = False And lOK = True Then
            StopDBConn()
        End If

        bResult = False
        ' Reached both on runtime errors and through the explicit GoTo for an empty query string.
        ' In the second case no error was raised, so the message shows number 0.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bResult

    End Function

    ''' <summary>
    ''' Copies server rows into the local table, limited by sFilter and by the conditions added in
    ''' one of three modes. With both flags False, the local table is emptied and everything is
    ''' downloaded. bKaldigiYerdenDevanEt alone fetches only keys above the local maximum.
    ''' bOnlyModified fetches rows changed since the newest local mye_lastup_date. Returns True when
    ''' the loop ends, including after cancellation, and False on error.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0
        Dim lOK As Boolean
        Dim cCARI_HESAP_YETKILILERI As clsCARI_HESAP_YETKILILERI
        Dim lCommand As New SqlCommand
        Dim lCommandCE As New SqlCeCommand
        Dim lSQLString As String
        Dim lFieldList As New clsFieldList
        Dim bAlreadyOpen As Boolean
        Dim bYeniKayit As Boolean
        Dim dtrCE As SqlCeDataReader
        Dim bResult As Boolean = False
        Dim dtr As SqlDataReader

        If Not dbConn.State = ConnectionState.Open Then
            bAlreadyOpen = False
            lOK = StartDBConn()
            If Not lOK Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyOpen = True
        End If

        If bOnlyModified = False Then
            With lCommandCE
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' Full reload: every local row is deleted before downloading. If a later error
                    ' stops the loop, the local table keeps only the rows inserted so far.
                    .CommandText = "DELETE FROM CARI_HESAP_YETKILILERI"
                    .ExecuteNonQuery()
                Else
                    ' Resume mode: only server keys above the local maximum are requested. For
                    ' example, a local maximum of 500 appends "AND mye_RECno > 500". An empty
                    ' local table gives DBNull, so the condition becomes "> 0".
                    .CommandText = "SELECT MAX(mye_RECno) as MAX_RECno FROM CARI_HESAP_YETKILILERI WHERE 1=1 "
                    dtrCE = .ExecuteReader
                    If dtrCE.Read Then
                        sFilter = sFilter & "AND mye_RECno > " & IfDBNull(dtrCE.Item("MAX_RECno"), 0)
                    End If
                    dtrCE.Close()
                    dtrCE.Dispose()
                End If
                .Dispose()
            End With
        Else
            With lCommandCE
                .Connection = dbConnCE
                ' The newest local edit date is taken within the current sFilter. When the local
                ' table is empty, MAX is DBNull and no date condition is added.
                .CommandText = "SELECT MAX(mye_lastup_date) as MAX_EditDate FROM CARI_HESAP_YETKILILERI WHERE 1=1 " & sFilter
                dtrCE = .ExecuteReader
                If dtrCE.Read Then
                    If Not IsDBNull(dtrCE.Item("MAX_EditDate")) Then
                        ' Uses >= so that rows stamped with exactly the newest local time are
                        ' fetched again. Those rows already exist locally and go through the
                        ' update path below.
                        sFilter = sFilter & " AND mye_lastup_date>=" & SQLDateTime(dtrCE.Item("MAX_EditDate")) & " "
                    End If
                End If
                dtrCE.Close()
                dtrCE.Dispose()
                .Dispose()
            End With
        End If

        With lCommand
            .Connection = dbConn
            ' The count is read first only to give the progress counters their total. With NOLOCK,
            ' it may differ from the number of rows the select actually returns.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_HESAP_YETKILILERI WITH (NOLOCK) WHERE 1=1 " & sFilter
            dtr = .ExecuteReader
        End With

        ' Both progress globals are reset before counting. glb_ProsesActiveRecord then rises by
        ' one per row read, so a progress display can compare it with glb_ProsesMaxRecord.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If dtr.Read Then
            glb_ProsesMaxRecord = IfDBNull(dtr.Item("ToplamKayit"), 0)
        End If

        dtr.Close()

        lFieldList = LoadFieldList()
        With lCommand
            .CommandText = GenerateSelectQuery(pTABLENAME, lFieldList) & " WHERE 1 = 1 " & sFilter
            ' Modified mode orders by edit date, then key. The other modes order by key, which
            ' matches the key comparison used for resume mode.
            If bOnlyModified = True Then
                .CommandText = .CommandText & " " & " ORDER BY mye_lastup_date,mye_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY mye_RECno "
            End If
            dtr = .ExecuteReader
        End With
        Do While dtr.Read()
            glb_ProsesActiveRecord += 1
            ' Passing True skips the table-existence check in the constructor for every downloaded
            ' row. The new object's bTransfer is 0, so each insert or update below writes 0 there.
            cCARI_HESAP_YETKILILERI = New clsCARI_HESAP_YETKILILERI(True)
            LoadFrom_SQLDataReader(dtr, cCARI_HESAP_YETKILILERI)

            ' With no filter, or in resume mode without bOnlyModified, every row is inserted
            ' without a lookup. In those cases the rows are expected to be absent locally, either
            ' after the full delete or because their keys are above the local maximum.
            ' Insert_Local keeps the server key because it is nonzero.
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                cCARI_HESAP_YETKILILERI.Insert_Local()
            Else
                bYeniKayit = True
                lCommandCE = New SqlCeCommand

                With lCommandCE
                    .Connection = dbConnCE
                    ' Otherwise, the local table is probed by key to choose between Insert_Local
                    ' and Update_Local for this row.
                    .CommandText = "SELECT mye_RECno FROM CARI_HESAP_YETKILILERI WHERE mye_RECno=" & cCARI_HESAP_YETKILILERI.mye_RECno
                    dtrCE = .ExecuteReader
                    If dtrCE.Read Then
                        bYeniKayit = False
                    End If
                    dtrCE.Close()
                    dtrCE.Dispose()
                    .Dispose()
                End With

                If bYeniKayit = True Then
                    cCARI_HESAP_YETKILILERI.Insert_Local()
                Else
                    cCARI_HESAP_YETKILILERI.Update_Local()
                End If
            End If

            ' DoEvents lets the user interface run during a long download, and it can set
            ' glb_ProsesCanceled. Cancelling stops after the current row, and the method still
            ' returns True.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled = True Then
                Exit Do
            End If
        Loop

        dtr.Close()

        bResult = True
        If bAlreadyOpen = False Then
            StopDBConn()
        End If
        Return bResult

L0:
        If Not IsNothing(dtr) Then
            dtr.Close()
        End If
        If Not IsNothing(dtrCE) Then
            dtrCE.Close()
        End If
        ' As in UploadToServer, the remote connection is closed only when this call opened it.
        If bAlreadyOpen = False And lOK = True Then
            StopDBConn()
        End If
        Return False

    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA.TABLES lists it. Does nothing when the local
    ''' connection is closed or the table is absent.
    ''' </summary>
    Public Sub DropTable()
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If

        Dim lCommand As New SqlCeCommand
        Dim dtr As SqlCeDataReader
        Dim bFound As Boolean

        bFound = False

        With lCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & "CARI_HESAP_YETKILILERI" & "'"
            dtr = .ExecuteReader
            If dtr.Read Then
                bFound = True
            End If

            dtr.Close()
            dtr.Dispose()
            .Dispose()
        End With

        If bFound = True Then
            lCommand = New SqlCeCommand

            With lCommand
                .Connection = dbConnCE
                .CommandText = "DROP TABLE CARI_HESAP_YETKILILERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub
    ''' <summary>
    ''' When bNoControl is True, nothing but the base constructor runs, as for the per-row objects
    ''' in Download_All_FromServer. Otherwise, with an open local connection, the constructor makes
    ''' sure the local table exists before the object is used. A closed connection skips all checks.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        MyBase.New()
        If bNoControl = True Then
        Else
            If Not dbConnCE.State = ConnectionState.Open Then
                Exit Sub
            End If

            Dim lCommand As New SqlCeCommand
            Dim dtr As SqlCeDataReader
            Dim bFound As Boolean

            bFound = False

            With lCommand
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
                dtr = .ExecuteReader
                If dtr.Read Then
                    bFound = True
                End If

                dtr.Close()
                dtr.Dispose()
                .Dispose()
            End With

            ' Runs before CreateTable_Local, which builds the table from the column rows in
            ' sysobjectsce and syscolumnsce. It also runs when the table already exists.
            If bDownloadSysObjects = True Then
                DownloadSysObjects()
            End If

            If bFound = False Then
                CreateTable_Local()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the server SQL for this object as text instead of executing it. Each line ends with
    ''' CRLF so the texts of several objects can be joined into one batch. On error it shows a
    ''' message and returns whatever text was built so far, possibly empty.
    ''' </summary>
    Public Function UploadToServerQuery() As String
        On Error GoTo L0
        Dim lOnlineRecord As Boolean
        Dim lResult As String = ""
        Dim lSQLString As String

        ' The same rule as UploadToServer applies: a key of 0 produces an INSERT, and any other
        ' key produces an UPDATE of that key.
        If mye_RECno = 0 Then
            lOnlineRecord = True
        Else
            lOnlineRecord = False
        End If

        If lOnlineRecord = True Then
            ' mye_RECno is not in the column list, so the server supplies the key. Both user
            ' columns take glb_User_no instead of the object's fields. mye_lastup_date uses the
            ' server's GETDATE(), while mye_create_date comes from the object.
            lSQLString = "INSERT INTO CARI_HESAP_YETKILILERI (" _
            & "mye_RECid_DBCno," _
            & "mye_RECid_RECno," _
            & "mye_SpecRECno," _
            & "mye_iptal," _
            & "mye_fileid," _
            & "mye_hidden," _
            & "mye_kilitli," _
            & " mye_degisti," _
            & "mye_checksum," _
            & "mye_create_user," _
            & "mye_create_date," _
            & "mye_lastup_user," _
            & "mye_lastup_date," _
            & "mye_special1," _
            & " mye_special2," _
            & "mye_special3," _
            & "mye_cari_kod," _
            & "mye_adres_no," _
            & "mye_isim," _
            & "mye_soyisim," _
            & "mye_dogum_tarihi," _
            & " mye_evlilik_tarihi," _
            & "mye_es_isim," _
            & "mye_es_dogum_tarihi," _
            & "mye_unvan," _
            & "mye_hitap," _
            & "mye_hisse," _
            & "mye_tahsil," _
            & " mye_dahili_telno," _
            & "mye_email_adres," _
            & "mye_cep_telno," _
            & "mye_tc_kimlikno," _
            & "mye_vergi_kimlikno," _
            & "mye_dogum_yeri," _
            & "mye_ev_cadde," _
            & " mye_ev_sokak," _
            & "mye_ev_posta_kodu," _
            & "mye_ev_ilce," _
            & "mye_ev_il," _
            & "mye_ev_ulke," _
            & "mye_is_telno," _
            & "mye_ev_telno" _
            & " ) VALUES (" _
            & mye_RECid_DBCno & "," _
            & mye_RECid_RECno & "," _
            & mye_SpecRECno & "," _
            & mye_iptal & "," _
            & mye_fileid & "," _
            & mye_hidden & "," _
            & mye_kilitli & "," _
            & mye_degisti & "," _
            & mye_checksum & "," _
            & glb_User_no & ", " _
            & SQLDateTime(mye_create_date) & "," _
            & glb_User_no & "," _
            & "GETDATE(),'" _
            & Replace(Trim(mye_special1), "'", " ") & "','" _
            & Replace(Trim(mye_special2), "'", " ") & "','" _
            & Replace(Trim(mye_special3), "'", " ") & "','" _
            & Replace(Trim(mye_cari_kod), "'", " ") & "'," _
            & mye_adres_no & ",'" _
            & Replace(Trim(mye_isim), "'", " ") & "','" _
            & Replace(Trim(mye_soyisim), "'", " ") & "', " _
            & SQLDateTime(mye_dogum_tarihi) & "," _
            & SQLDateTime(mye_evlilik_tarihi) & ",'" _
            & Replace(Trim(mye_es_isim), "'", " ") & "'," _
            & SQLDateTime(mye_es_dogum_tarihi) & "," _
            & mye_unvan & "," _
            & mye_hitap & "," _
            & mye_hisse & "," _
            & mye_tahsil & ",'" _
            & Replace(Trim(mye_dahili_telno), "'", " ") & "','" _
            & Replace(Trim(mye_email_adres), "'", " ") & "', '" _
            & Replace(Trim(mye_cep_telno), "'", " ") & "','" _
            & Replace(Trim(mye_tc_kimlikno), "'", " ") & "','" _
            & Replace(Trim(mye_vergi_kimlikno), "'", " ") & "','" _
            & Replace(Trim(mye_dogum_yeri), "'", " ") & "','" _
            & Replace(Trim(mye_ev_cadde), "'", " ") & "','" _
            & Replace(Trim(mye_ev_sokak), "'", " ") & "','" _
            & Replace(Trim(mye_ev_posta_kodu), "'", " ") & "','" _
            & Replace(Trim(mye_ev_ilce), "'", " ") & "','" _
            & Replace(Trim(mye_ev_il), "'", " ") & "','" _
            & Replace(Trim(mye_ev_ulke), "'", " ") & "', '" _
            & Replace(Trim(mye_is_telno), "'", " ") & "','" _
            & Replace(Trim(mye_ev_telno), "'", " ") & "' )" & vbCrLf

            lResult = lSQLString
            ' Copies the new key into mye_RECid_RECno, as in UploadToServer. This relies on
            ' @@IDENTITY still referring to the INSERT just above it in the same batch.
            lResult += "UPDATE CARI_HESAP_YETKILILERI SET mye_RECid_RECno=mye_RECno WHERE mye_RECno=@@IDENTITY" & vbCrLf
            ' Assigns to @mye_RECno, which this text never declares. The batch that runs it must
            ' declare that variable before this line.
            lResult += "SELECT @mye_RECno=@@IDENTITY" & vbCrLf
        Else
            ' In this update, mye_create_date is left out, so the creation date on the server is
            ' kept. The user columns come from the object's fields, and mye_lastup_date becomes
            ' GETDATE().
            lSQLString = "UPDATE CARI_HESAP_YETKILILERI SET mye_RECid_DBCno = " & mye_RECid_DBCno _
                           & ",mye_RECid_RECno = " & mye_RECid_RECno _
                           & ",mye_SpecRECno = " & mye_SpecRECno _
                           & ",mye_iptal = " & mye_iptal _
                           & ",mye_fileid = " & mye_fileid _
                           & ",mye_hidden = " & mye_hidden _
                           & ",mye_kilitli = " & mye_kilitli _
                           & ",mye_degisti = " & mye_degisti _
                           & ",mye_checksum = " & mye_checksum _
                           & ",mye_create_user = " & mye_create_user _
                           & ",mye_lastup_user = " & mye_lastup_user _
                           & ",mye_lastup_date = " & "GETDATE(),mye_special1 = '" & Replace(Trim(mye_special1), "'", " ") _
                           & "',mye_special2 = '" & Replace(Trim(mye_special2), "'", " ") _
                           & "',mye_special3 = '" & Replace(Trim(mye_special3), "'", " ") _
                           & "',mye_cari_kod = '" & Replace(Trim(mye_cari_kod), "'", " ") _
                           & "',mye_adres_no = " & mye_adres_no _
                           & ",mye_isim = '" & Replace(Trim(mye_isim), "'", " ") _
                           & "',mye_soyisim = '" & Replace(Trim(mye_soyisim), "'", " ") _
                           & "',mye_dogum_tarihi = " & SQLDateTime(mye_dogum_tarihi) _
                           & ",mye_evlilik_tarihi = " & SQLDateTime(mye_evlilik_tarihi) _
                           & ",mye_es_isim = '" & Replace(Trim(mye_es_isim), "'", " ") _
                           & "',mye_es_dogum_tarihi = " & SQLDateTime(mye_es_dogum_tarihi) _
                           & ",mye_unvan = " & mye_unvan _
                           & ",mye_hitap = " & mye_hitap _
                           & ",mye_hisse = " & mye_hisse _
                           & ",mye_tahsil = " & mye_tahsil _
                           & ",mye_dahili_telno = '" & Replace(Trim(mye_dahili_telno), "'", " ") _
                           & "',mye_email_adres = '" & Replace(Trim(mye_email_adres), "'", " ") _
                           & "',mye_cep_telno = '" & Replace(Trim(mye_cep_telno), "'", " ") _
                           & "',mye_tc_kimlikno = '" & Replace(Trim(mye_tc_kimlikno), "'", " ") _
                           & "',mye_vergi_kimlikno = '" & Replace(Trim(mye_vergi_kimlikno), "'", " ") _
                           & "',mye_dogum_yeri = '" & Replace(Trim(mye_dogum_yeri), "'", " ") _
                           & "',mye_ev_cadde = '" & Replace(Trim(mye_ev_cadde), "'", " ") _
                           & "',mye_ev_sokak = '" & Replace(Trim(mye_ev_sokak), "'", " ") _
                           & "',mye_ev_posta_kodu = '" & Replace(Trim(mye_ev_posta_kodu), "'", " ") _
                           & "',mye_ev_ilce = '" & Replace(Trim(mye_ev_ilce), "'", " ") _
                           & "',mye_ev_il = '" & Replace(Trim(mye_ev_il), "'", " ") _
                           & "',mye_ev_ulke = '" & Replace(Trim(mye_ev_ulke), "'", " ") _
                           & "',mye_is_telno = '" & Replace(Trim(mye_is_telno), "'", " ") _
                           & "',mye_ev_telno = '" & Replace(Trim(mye_ev_telno), "'", " ") _
                           & "' WHERE mye_RECno = " & mye_RECno
            lResult = lSQLString & vbCrLf
            ' Both branches end by putting the row key into @mye_RECno. The batch can therefore
            ' read the key the same way for a new row and for an existing one.
            lResult += "SELECT @mye_RECno=" & CStr(mye_RECno) & vbCrLf
        End If
        Return lResult
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return lResult

    End Function

    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Column list shared by the server operations: GenerateSelectQuery, GenerateInsertQueryOnline
    ''' and GenerateUpdateQueryOnline. It has the same columns as Insert_Local without bTransfer.
    ''' Its fifth argument is False and its date defaults are 0, both differing from Insert_Local's
    ''' list.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim lFieldList As New clsFieldList
        With lFieldList
            ' Values are read from the fields when this function runs. UploadToServer calls it at
            ' the moment it builds its query, so the query reflects the current field values.
            .Add(New clsFieldL("mye_RECno", "int", mye_RECno, 0, False, 0))
            .Add(New clsFieldL("mye_RECid_DBCno", "int", mye_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("mye_RECid_RECno", "int", mye_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("mye_SpecRECno", "int", mye_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("mye_iptal", "int", mye_iptal, 0, False, 0))
            .Add(New clsFieldL("mye_fileid", "int", mye_fileid, 0, False, 0))
            .Add(New clsFieldL("mye_hidden", "int", mye_hidden, 0, False, 0))
            .Add(New clsFieldL("mye_kilitli", "int", mye_kilitli, 0, False, 0))
            .Add(New clsFieldL("mye_degisti", "int", mye_degisti, 0, False, 0))
            .Add(New clsFieldL("mye_checksum", "int", mye_checksum, 0, False, 0))
            .Add(New clsFieldL("mye_create_user", "int", mye_create_user, 0, False, 0))
            .Add(New clsFieldL("mye_create_date", "datetime", mye_create_date, 0, False, 0))
            .Add(New clsFieldL("mye_lastup_user", "int", mye_lastup_user, 0, False, 0))
            .Add(New clsFieldL("mye_lastup_date", "datetime", mye_lastup_date, 0, False, 0))
            .Add(New clsFieldL("mye_special1", "nvarchar", mye_special1, "", False, 0))
            .Add(New clsFieldL("mye_special2", "nvarchar", mye_special2, "", False, 0))
            .Add(New clsFieldL("mye_special3", "nvarchar", mye_special3, "", False, 0))
            .Add(New clsFieldL("mye_cari_kod", "nvarchar", mye_cari_kod, "", False, 0))
            .Add(New clsFieldL("mye_adres_no", "int", mye_adres_no, 0, False, 0))
            .Add(New clsFieldL("mye_isim", "nvarchar", mye_isim, "", False, 0))
            .Add(New clsFieldL("mye_soyisim", "nvarchar", mye_soyisim, "", False, 0))
            .Add(New clsFieldL("mye_dogum_tarihi", "datetime", mye_dogum_tarihi, 0, False, 0))
            .Add(New clsFieldL("mye_evlilik_tarihi", "datetime", mye_evlilik_tarihi, 0, False, 0))
            .Add(New clsFieldL("mye_es_isim", "nvarchar", mye_es_isim, "", False, 0))
            .Add(New clsFieldL("mye_es_dogum_tarihi", "datetime", mye_es_dogum_tarihi, 0, False, 0))
            .Add(New clsFieldL("mye_unvan", "int", mye_unvan, 0, False, 0))
            .Add(New clsFieldL("mye_hitap", "int", mye_hitap, 0, False, 0))
            .Add(New clsFieldL("mye_hisse", "int", mye_hisse, 0, False, 0))
            .Add(New clsFieldL("mye_tahsil", "int", mye_tahsil, 0, False, 0))
            .Add(New clsFieldL("mye_dahili_telno", "nvarchar", mye_dahili_telno, "", False, 0))
            .Add(New clsFieldL("mye_email_adres", "nvarchar", mye_email_adres, "", False, 0))
            .Add(New clsFieldL("mye_cep_telno", "nvarchar", mye_cep_telno, "", False, 0))
            .Add(New clsFieldL("mye_tc_kimlikno", "nvarchar", mye_tc_kimlikno, "", False, 0))
            .Add(New clsFieldL("mye_vergi_kimlikno", "nvarchar", mye_vergi_kimlikno, "", False, 0))
            .Add(New clsFieldL("mye_dogum_yeri", "nvarchar", mye_dogum_yeri, "", False, 0))
            .Add(New clsFieldL("mye_ev_cadde", "nvarchar", mye_ev_cadde, "", False, 0))
            .Add(New clsFieldL("mye_ev_sokak", "nvarchar", mye_ev_sokak, "", False, 0))
            .Add(New clsFieldL("mye_ev_posta_kodu", "nvarchar", mye_ev_posta_kodu, "", False, 0))
            .Add(New clsFieldL("mye_ev_ilce", "nvarchar", mye_ev_ilce, "", False, 0))
            .Add(New clsFieldL("mye_ev_il", "nvarchar", mye_ev_il, "", False, 0))
            .Add(New clsFieldL("mye_ev_ulke", "nvarchar", mye_ev_ulke, "", False, 0))
            .Add(New clsFieldL("mye_is_telno", "nvarchar", mye_is_telno, "", False, 0))
            .Add(New clsFieldL("mye_ev_telno", "nvarchar", mye_ev_telno, "", False, 0))

        End With
        Return lFieldList
    End Function

    ''' <summary>
    ''' Used only by CreateTable_Local together with the columns it found. The text defaults are the
    ''' quoted literal "''" rather than an empty string. The last argument varies by column: 16 for
    ''' every date, 30 for mye_isim, mye_soyisim, mye_es_isim and mye_dogum_yeri, and 50 for
    ''' mye_email_adres, mye_ev_cadde and mye_ev_sokak.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim lFieldList As New clsFieldList
        With lFieldList
            .Add(New clsFieldL("mye_RECno", "int", mye_RECno, 0, True, 4))
            .Add(New clsFieldL("mye_RECid_DBCno", "int", mye_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("mye_RECid_RECno", "int", mye_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("mye_SpecRECno", "int", mye_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("mye_iptal", "int", mye_iptal, 0, True, 2))
            .Add(New clsFieldL("mye_fileid", "int", mye_fileid, 0, True, 2))
            .Add(New clsFieldL("mye_hidden", "int", mye_hidden, 0, True, 2))
            .Add(New clsFieldL("mye_kilitli", "int", mye_kilitli, 0, True, 2))
            .Add(New clsFieldL("mye_degisti", "int", mye_degisti, 0, True, 2))
            .Add(New clsFieldL("mye_checksum", "int", mye_checksum, 0, True, 4))
            .Add(New clsFieldL("mye_create_user", "int", mye_create_user, 0, True, 2))
            .Add(New clsFieldL("mye_create_date", "datetime", mye_create_date, 0, True, 16))
            .Add(New clsFieldL("mye_lastup_user", "int", mye_lastup_user, 0, True, 2))
            .Add(New clsFieldL("mye_lastup_date", "datetime", mye_lastup_date, 0, True, 16))
            .Add(New clsFieldL("mye_special1", "nvarchar", mye_special1, "''", True, 4))
            .Add(New clsFieldL("mye_special2", "nvarchar", mye_special2, "''", True, 4))
            .Add(New clsFieldL("mye_special3", "nvarchar", mye_special3, "''", True, 4))
            .Add(New clsFieldL("mye_cari_kod", "nvarchar", mye_cari_kod, "''", True, 25))
            .Add(New clsFieldL("mye_adres_no", "int", mye_adres_no, 0, True, 4))
            .Add(New clsFieldL("mye_isim", "nvarchar", mye_isim, "''", True, 30))
            .Add(New clsFieldL("mye_soyisim", "nvarchar", mye_soyisim, "''", True, 30))
            .Add(New clsFieldL("mye_dogum_tarihi", "datetime", mye_dogum_tarihi, 0, True, 16))
            .Add(New clsFieldL("mye_evlilik_tarihi", "datetime", mye_evlilik_tarihi, 0, True, 16))
            .Add(New clsFieldL("mye_es_isim", "nvarchar", mye_es_isim, "''", True, 30))
            .Add(New clsFieldL("mye_es_dogum_tarihi", "datetime", mye_es_dogum_tarihi, 0, True, 16))
            .Add(New clsFieldL("mye_unvan", "int", mye_unvan, 0, True, 1))
            .Add(New clsFieldL("mye_hitap", "int", mye_hitap, 0, True, 1))
            .Add(New clsFieldL("mye_hisse", "int", mye_hisse, 0, True, 1))
            .Add(New clsFieldL("mye_tahsil", "int", mye_tahsil, 0, True, 1))
            .Add(New clsFieldL("mye_dahili_telno", "nvarchar", mye_dahili_telno, "''", True, 4))
            .Add(New clsFieldL("mye_email_adres", "nvarchar", mye_email_adres, "''", True, 50))
            .Add(New clsFieldL("mye_cep_telno", "nvarchar", mye_cep_telno, "''", True, 17))
            .Add(New clsFieldL("mye_tc_kimlikno", "nvarchar", mye_tc_kimlikno, "''", True, 20))
            .Add(New clsFieldL("mye_vergi_kimlikno", "nvarchar", mye_vergi_kimlikno, "''", True, 20))
            .Add(New clsFieldL("mye_dogum_yeri", "nvarchar", mye_dogum_yeri, "''", True, 30))
            .Add(New clsFieldL("mye_ev_cadde", "nvarchar", mye_ev_cadde, "''", True, 50))
            .Add(New clsFieldL("mye_ev_sokak", "nvarchar", mye_ev_sokak, "''", True, 50))
            .Add(New clsFieldL("mye_ev_posta_kodu", "nvarchar", mye_ev_posta_kodu, "''", True, 8))
            .Add(New clsFieldL("mye_ev_ilce", "nvarchar", mye_ev_ilce, "''", True, 15))
            .Add(New clsFieldL("mye_ev_il", "nvarchar", mye_ev_il, "''", True, 15))
            .Add(New clsFieldL("mye_ev_ulke", "nvarchar", mye_ev_ulke, "''", True, 15))
            .Add(New clsFieldL("mye_is_telno", "nvarchar", mye_is_telno, "''", True, 17))
            .Add(New clsFieldL("mye_ev_telno", "nvarchar", mye_ev_telno, "''", True, 17))
        End With
        Return lFieldList
    End Function

    ''' <summary>
    ''' Fills the given object from the current reader row, using the same DBNull fallbacks as
    ''' Select_Local. Select_Online passes Me and Download_All_FromServer passes a fresh object.
    ''' bTransfer is not read, so the target keeps its existing value.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cCARI_HESAP_YETKILILERI As clsCARI_HESAP_YETKILILERI)
        'jump over any error
        On Error Resume Next
        With cCARI_HESAP_YETKILILERI
            ' Because errors are skipped, a column missing from the reader or a value that cannot
            ' convert leaves only that one field at its previous value; the remaining columns
            ' still load.
            .mye_RECno = IfDBNull(dr.Item("mye_RECno"), 0)
            .mye_RECid_DBCno = IfDBNull(dr.Item("mye_RECid_DBCno"), 0)
            .mye_RECid_RECno = IfDBNull(dr.Item("mye_RECid_RECno"), 0)
            .mye_SpecRECno = IfDBNull(dr.Item("mye_SpecRECno"), 0)
            .mye_iptal = IfDBNull(dr.Item("mye_iptal"), 0)
            .mye_fileid = IfDBNull(dr.Item("mye_fileid"), 0)
            .mye_hidden = IfDBNull(dr.Item("mye_hidden"), 0)
            .mye_kilitli = IfDBNull(dr.Item("mye_kilitli"), 0)
            .mye_degisti = IfDBNull(dr.Item("mye_degisti"), 0)
            .mye_checksum = IfDBNull(dr.Item("mye_checksum"), 0)
            .mye_create_user = IfDBNull(dr.Item("mye_create_user"), 0)
            .mye_create_date = IfDBNull(dr.Item("mye_create_date"), DateSerial(1900, 1, 1))
            .mye_lastup_user = IfDBNull(dr.Item("mye_lastup_user"), 0)
            .mye_lastup_date = IfDBNull(dr.Item("mye_lastup_date"), DateSerial(1900, 1, 1))
            .mye_special1 = IfDBNull(dr.Item("mye_special1"), "")
            .mye_special2 = IfDBNull(dr.Item("mye_special2"), "")
            .mye_special3 = IfDBNull(dr.Item("mye_special3"), "")
            .mye_cari_kod = IfDBNull(dr.Item("mye_cari_kod"), "")
            .mye_adres_no = IfDBNull(dr.Item("mye_adres_no"), 0)
            .mye_isim = IfDBNull(dr.Item("mye_isim"), "")
            .mye_soyisim = IfDBNull(dr.Item("mye_soyisim"), "")
            .mye_dogum_tarihi = IfDBNull(dr.Item("mye_dogum_tarihi"), DateSerial(1900, 1, 1))
            .mye_evlilik_tarihi = IfDBNull(dr.Item("mye_evlilik_tarihi"), DateSerial(1900, 1, 1))
            .mye_es_isim = IfDBNull(dr.Item("mye_es_isim"), "")
            .mye_es_dogum_tarihi = IfDBNull(dr.Item("mye_es_dogum_tarihi"), DateSerial(1900, 1, 1))
            .mye_unvan = IfDBNull(dr.Item("mye_unvan"), 0)
            .mye_hitap = IfDBNull(dr.Item("mye_hitap"), 0)
            .mye_hisse = IfDBNull(dr.Item("mye_hisse"), 0)
            .mye_tahsil = IfDBNull(dr.Item("mye_tahsil"), 0)
            .mye_dahili_telno = IfDBNull(dr.Item("mye_dahili_telno"), "")
            .mye_email_adres = IfDBNull(dr.Item("mye_email_adres"), "")
            .mye_cep_telno = IfDBNull(dr.Item("mye_cep_telno"), "")
            .mye_tc_kimlikno = IfDBNull(dr.Item("mye_tc_kimlikno"), "")
            .mye_vergi_kimlikno = IfDBNull(dr.Item("mye_vergi_kimlikno"), "")
            .mye_dogum_yeri = IfDBNull(dr.Item("mye_dogum_yeri"), "")
            .mye_ev_cadde = IfDBNull(dr.Item("mye_ev_cadde"), "")
            .mye_ev_sokak = IfDBNull(dr.Item("mye_ev_sokak"), "")
            .mye_ev_posta_kodu = IfDBNull(dr.Item("mye_ev_posta_kodu"), "")
            .mye_ev_ilce = IfDBNull(dr.Item("mye_ev_ilce"), "")
            .mye_ev_il = IfDBNull(dr.Item("mye_ev_il"), "")
            .mye_ev_ulke = IfDBNull(dr.Item("mye_ev_ulke"), "")
            .mye_is_telno = IfDBNull(dr.Item("mye_is_telno"), "")
            .mye_ev_telno = IfDBNull(dr.Item("mye_ev_telno"), "")
        End With
    End Sub

End Class
