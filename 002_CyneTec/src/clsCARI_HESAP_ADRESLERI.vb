Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
''' <summary>
''' Holds one row of the CARI_HESAP_ADRESLERI table in public fields and moves it between a local
''' SQL Server CE database (dbConnCE) and a remote SQL Server (dbConn). Callers set adr_RECno, or
''' leave it 0 for a new row, and then call the local Insert/Update/Delete/Select methods, or
''' Select_Online, UploadToServer and Download_All_FromServer for the server. Every method reads and
''' writes the same public fields. Both connections are shared by the whole program rather than
''' owned by this class.
''' </summary>
Public Class clsCARI_HESAP_ADRESLERI
    Implements IDisposable

    ''' <summary>
    ''' Row key used in every WHERE clause here. A value of 0 marks a row not yet stored:
    ''' Insert_Local and UploadToServer compare it with Nothing, which for a Long is 0, and take the
    ''' insert path.
    ''' </summary>
    Public adr_RECno As Long = 0
    Public adr_RECid_DBCno As Integer = 0
    Public adr_RECid_RECno As Long = 0
    Public adr_SpecRECno As Long = 0
    Public adr_iptal As Long = 0
    Public adr_fileid As Integer = 0
    Public adr_hidden As Long = 0
    Public adr_kilitli As Long = 0
    Public adr_degisti As Long = 0
    Public adr_checksum As Long = 0
    Public adr_create_user As Integer = 0
    ''' <summary>
    ''' The 1900-01-01 default is the same value Select_Local and LoadFrom_SQLDataReader put in when
    ''' the date column is NULL, so an empty date reads back as its initial value.
    ''' </summary>
    Public adr_create_date As Date = DateSerial(1900, 1, 1)
    Public adr_lastup_user As Integer = 0
    Public adr_lastup_date As Date = DateSerial(1900, 1, 1)
    Public adr_special1 As String = ""
    Public adr_special2 As String = ""
    Public adr_special3 As String = ""
    Public adr_cari_kod As String = ""
    Public adr_adres_no As Long = 0
    Public adr_aprint_fl As Long = 0
    Public adr_cadde As String = ""
    Public adr_sokak As String = ""
    Public adr_posta_kodu As String = ""
    Public adr_ilce As String = ""
    Public adr_il As String = ""
    Public adr_ulke As String = ""
    Public adr_tel_ulke_kodu As String = ""
    Public adr_tel_bolge_kodu As String = ""
    Public adr_tel_no1 As String = ""
    Public adr_tel_no2 As String = ""
    Public adr_tel_faxno As String = ""
    Public adr_tel_modem As String = ""
    Public adr_yon_kodu As String = ""
    Public adr_uzaklik_kodu As Integer = 0
    Public adr_temsilci_kodu As String = ""
    Public adr_ozel_not As String = ""
    ''' <summary>
    ''' Byte field: the Integer that comes back from the database is narrowed on assignment, so a
    ''' stored value above 255 raises an overflow. Select_Local lets that error reach the caller;
    ''' LoadFrom_SQLDataReader skips it and keeps the old value.
    ''' </summary>
    Public adr_ziyaretperyodu As Byte = 0
    Public adr_ziyaretgunu As Double = 0
    ''' <summary>
    ''' Latitude and longitude are written through CommaToPoint, which keeps the decimal separator a
    ''' point in the SQL text whatever the culture.
    ''' </summary>
    Public adr_gps_enlem As Double = 0
    Public adr_gps_boylam As Double = 0
    Public adr_ziyarethaftasi As Byte = 0
    Public adr_ziygunu2_1 As Long = 0
    Public adr_ziygunu2_2 As Long = 0
    Public adr_ziygunu2_3 As Long = 0
    Public adr_ziygunu2_4 As Long = 0
    Public adr_ziygunu2_5 As Long = 0
    Public adr_ziygunu2_6 As Long = 0
    Public adr_ziygunu2_7 As Long = 0
    
    ''' <summary>
    ''' Stored only in the local table's bTransfer column, which CreateTable_Local adds with DEFAULT
    ''' 0. It is absent from LoadFieldList, so it is never sent to or read from the server.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Used by table creation, Insert_Local, the online generators and the constructor, while other
    ''' statements spell the table name out in full. Renaming the table means changing both.
    ''' </summary>
    Private pTABLENAME As String = "CARI_HESAP_ADRESLERI"
    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1" by Download_All_FromServer, so it must begin with
    ''' AND. That method only appends to it and this class never clears it, so filters pile up if
    ''' one instance downloads more than once.
    ''' </summary>
    Public sFilter As String = ""
    ''' <summary>
    ''' Releases nothing unmanaged; it only resets each field to its type default. Numbers become 0,
    ''' dates become the zero Date rather than 1900-01-01, and strings become Nothing rather than
    ''' "".
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        adr_RECno = Nothing
        adr_RECid_DBCno = Nothing
        adr_RECid_RECno = Nothing
        adr_SpecRECno = Nothing
        adr_iptal = Nothing
        adr_fileid = Nothing
        adr_hidden = Nothing
        adr_kilitli = Nothing
        adr_degisti = Nothing
        adr_checksum = Nothing
        adr_create_user = Nothing
        adr_create_date = Nothing
        adr_lastup_user = Nothing
        adr_lastup_date = Nothing
        adr_special1 = Nothing
        adr_special2 = Nothing
        adr_special3 = Nothing
        adr_cari_kod = Nothing
        adr_adres_no = Nothing
        adr_aprint_fl = Nothing
        adr_cadde = Nothing
        adr_sokak = Nothing
        adr_posta_kodu = Nothing
        adr_ilce = Nothing
        adr_il = Nothing
        adr_ulke = Nothing
        adr_tel_ulke_kodu = Nothing
        adr_tel_bolge_kodu = Nothing
        adr_tel_no1 = Nothing
        adr_tel_no2 = Nothing
        adr_tel_faxno = Nothing
        adr_tel_modem = Nothing
        adr_yon_kodu = Nothing
        adr_uzaklik_kodu = Nothing
        adr_temsilci_kodu = Nothing
        adr_ozel_not = Nothing
        adr_ziyaretperyodu = Nothing
        adr_ziyaretgunu = Nothing
        adr_gps_enlem = Nothing
        adr_gps_boylam = Nothing
        adr_ziyarethaftasi = Nothing
        adr_ziygunu2_1 = Nothing
        adr_ziygunu2_2 = Nothing
        adr_ziygunu2_3 = Nothing
        adr_ziygunu2_4 = Nothing
        adr_ziygunu2_5 = Nothing
        adr_ziygunu2_6 = Nothing
        adr_ziygunu2_7 = Nothing
        
        bTransfer = Nothing
        sFilter = Nothing
    End Sub
    ''' <summary>
    ''' Reads this table's column list from the local tables sysobjectsce and syscolumnsce. It then
    ''' builds a CREATE TABLE with an identity primary key MID, every listed column as NULL-able,
    ''' and a trailing bTransfer column, and finally hands the list to
    ''' AddColumnsFromDefaultFieldList. Returns True on success; any error jumps to L0 and returns
    ''' False.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0
        Dim colList As New ArrayList
        Dim colCmd As New SqlCeCommand
        Dim sysColumn As clsSyscolumns
        Dim i As Integer
        Dim idValue As Long
        Dim objReader As SqlCeDataReader
        With colCmd
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce " & _
            "WHERE name = '" & pTABLENAME & "'"
            ' If no row matches, ExecuteScalar gives Nothing, which becomes 0 in the Long. The
            ' next query then looks for columns with id 0.
            idValue = .ExecuteScalar
            'Kolonları al..
            .CommandText = "SELECT * FROM syscolumnsce " & _
            "WHERE id =" & idValue
            ' Each column row becomes a clsSyscolumns holding name, xtype and length. The list
            ' keeps the metadata order, which sets the column order of the new table.
            objReader = .ExecuteReader
            Do While objReader.Read
                sysColumn = New clsSyscolumns
                sysColumn.columnName = objReader.Item("name")
                sysColumn.xtype = objReader.Item("xtype")
                sysColumn.length = objReader.Item("length")
                colList.Add(sysColumn)
            Loop
            objReader.Close()
            objReader.Dispose()
            '##Objektleri elde et...
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is the local identity key. Rows are still found by adr_RECno, which is an
            ' ordinary column here.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To colList.Count - 1
                sysColumn = colList.Item(i)
                ' The length is appended only for NVARCHAR. Example: a column of length 25 whose
                ' xtype maps to NVARCHAR gives "adr_cari_kod NVARCHAR(25) NULL,"; other types get
                ' no size.
                .CommandText = .CommandText & sysColumn.columnName & " " & GetADOTypeCE(sysColumn.xtype)
                If UCase(GetADOTypeCE(sysColumn.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & sysColumn.length & ")"
                End If
                .CommandText = .CommandText & " " & "NULL" & ","
            Next
            ' Because this column always closes the list, every column added in the loop can end
            ' with a comma.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"

            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With
        ' Runs only after CREATE TABLE has succeeded, since an error there jumps to L0 first. It
        ' receives the columns read from metadata together with DefaultFieldList.
        AddColumnsFromDefaultFieldList(pTABLENAME, colList, DefaultFieldList())
        Return True
' Both error paths arrive here; the success path has already returned True.
L0:
        If Not objReader Is Nothing Then objReader.Close()
        Return False
    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row through GenerateInsertQuery. Returns True only
    ''' when a statement was generated and executed; an empty statement or an error returns False.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo L0
        Dim objReader As SqlCeDataReader
        Dim insertQuery As String
        Dim FieldList As New clsFieldList
        Dim cmd As New SqlCeCommand
        Dim bOK As Boolean

        Insert_Local = False
        ' Picks the next key as MAX(adr_RECno)+1. Example: highest local key 41 gives 42. On an
        ' empty table MAX is NULL, the field stays 0 and becomes 1. Rows downloaded from the
        ' server arrive with their key set and skip this step.
        If adr_RECno = Nothing Then
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(adr_RECno) as MAXID FROM CARI_HESAP_ADRESLERI " & _
                "WHERE 1=1 "
                objReader = .ExecuteReader
                If objReader.Read Then
                    If Not IsDBNull(objReader.Item("MAXID")) Then adr_RECno = objReader.Item("MAXID")
                End If
                objReader.Close()
                objReader.Dispose()
            End With
            adr_RECno = adr_RECno + 1
        End If
        
        With FieldList
        ' Each entry gives the column name, its SQL type, the current value and a default text for
        ' GenerateInsertQuery.
        .Add(New clsFieldL("adr_RECno", "int", adr_RECno, "0", True))
        .Add(New clsFieldL("adr_RECid_DBCno", "int", adr_RECid_DBCno, "0", True))
        .Add(New clsFieldL("adr_RECid_RECno", "int", adr_RECid_RECno, "0", True))
        .Add(New clsFieldL("adr_SpecRECno", "int", adr_SpecRECno, "0", True))
        .Add(New clsFieldL("adr_iptal", "int", adr_iptal, "0", True))
        .Add(New clsFieldL("adr_fileid", "int", adr_fileid, "0", True))
        .Add(New clsFieldL("adr_hidden", "int", adr_hidden, "0", True))
        .Add(New clsFieldL("adr_kilitli", "int", adr_kilitli, "0", True))
        .Add(New clsFieldL("adr_degisti", "int", adr_degisti, "0", True))
        .Add(New clsFieldL("adr_checksum", "int", adr_checksum, "0", True))
        .Add(New clsFieldL("adr_create_user", "int", adr_create_user, "0", True))
        .Add(New clsFieldL("adr_create_date", "datetime", adr_create_date, "DateSerial(1900,1,1)", True))
        .Add(New clsFieldL("adr_lastup_user", "int", adr_lastup_user, "0", True))
        .Add(New clsFieldL("adr_lastup_date", "datetime", adr_lastup_date, "DateSerial(1900,1,1)", True))
        .Add(New clsFieldL("adr_special1", "nvarchar", adr_special1, "", True))
        .Add(New clsFieldL("adr_special2", "nvarchar", adr_special2, "", True))
        .Add(New clsFieldL("adr_special3", "nvarchar", adr_special3, "", True))
        .Add(New clsFieldL("adr_cari_kod", "nvarchar", adr_cari_kod, "", True))
        .Add(New clsFieldL("adr_adres_no", "int", adr_adres_no, "0", True))
        .Add(New clsFieldL("adr_aprint_fl", "int", adr_aprint_fl, "0", True))
        .Add(New clsFieldL("adr_cadde", "nvarchar", adr_cadde, "", True))
        .Add(New clsFieldL("adr_sokak", "nvarchar", adr_sokak, "", True))
        .Add(New clsFieldL("adr_posta_kodu", "nvarchar", adr_posta_kodu, "", True))
        .Add(New clsFieldL("adr_ilce", "nvarchar", adr_ilce, "", True))
        .Add(New clsFieldL("adr_il", "nvarchar", adr_il, "", True))
        .Add(New clsFieldL("adr_ulke", "nvarchar", adr_ulke, "", True))
        .Add(New clsFieldL("adr_tel_ulke_kodu", "nvarchar", adr_tel_ulke_kodu, "", True))
        .Add(New clsFieldL("adr_tel_bolge_kodu", "nvarchar", adr_tel_bolge_kodu, "", True))
        .Add(New clsFieldL("adr_tel_no1", "nvarchar", adr_tel_no1, "", True))
        .Add(New clsFieldL("adr_tel_no2", "nvarchar", adr_tel_no2, "", True))
        .Add(New clsFieldL("adr_tel_faxno", "nvarchar", adr_tel_faxno, "", True))
        .Add(New clsFieldL("adr_tel_modem", "nvarchar", adr_tel_modem, "", True))
        .Add(New clsFieldL("adr_yon_kodu", "nvarchar", adr_yon_kodu, "", True))
        .Add(New clsFieldL("adr_uzaklik_kodu", "int", adr_uzaklik_kodu, "0", True))
        .Add(New clsFieldL("adr_temsilci_kodu", "nvarchar", adr_temsilci_kodu, "", True))
        .Add(New clsFieldL("adr_ozel_not", "nvarchar", adr_ozel_not, "", True))
        .Add(New clsFieldL("adr_ziyaretperyodu", "int", adr_ziyaretperyodu, "0", True))
        .Add(New clsFieldL("adr_ziyaretgunu", "float", adr_ziyaretgunu, "0", True))
        .Add(New clsFieldL("adr_gps_enlem", "float", adr_gps_enlem, "0", True))
        .Add(New clsFieldL("adr_gps_boylam", "float", adr_gps_boylam, "0", True))
        .Add(New clsFieldL("adr_ziyarethaftasi", "int", adr_ziyarethaftasi, "0", True))
        .Add(New clsFieldL("adr_ziygunu2_1", "int", adr_ziygunu2_1, "0", True))
        .Add(New clsFieldL("adr_ziygunu2_2", "int", adr_ziygunu2_2, "0", True))
        .Add(New clsFieldL("adr_ziygunu2_3", "int", adr_ziygunu2_3, "0", True))
        .Add(New clsFieldL("adr_ziygunu2_4", "int", adr_ziygunu2_4, "0", True))
        .Add(New clsFieldL("adr_ziygunu2_5", "int", adr_ziygunu2_5, "0", True))
        .Add(New clsFieldL("adr_ziygunu2_6", "int", adr_ziygunu2_6, "0", True))
        .Add(New clsFieldL("adr_ziygunu2_7", "int", adr_ziygunu2_7, "0", True))
        ' bTransfer is included only in this local insert list, not in LoadFieldList, so the
        ' server never sees it.
        .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True))
        End With
        
        insertQuery = GenerateInsertQuery(pTABLENAME, FieldList)
        ' An empty statement runs nothing and falls through into L0, so the method returns False.
        If insertQuery = String.Empty Then
        Else
            
            With cmd
            .CommandText = insertQuery
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
            End With
            Return True
        End If
' Reached both by errors and by the empty-statement branch.
L0: If Not objReader Is Nothing Then objReader.Close()
        Return False
    End Function
    ''' <summary>
    ''' Overwrites every column of the local rows whose adr_RECno equals the field, including
    ''' setting adr_RECno to its own value. There is no error handler: failures reach the caller,
    ''' and any run that gets past ExecuteNonQuery returns True, even if no row matched.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim bOK As Boolean
        Update_Local = False
        With cmd
            .Connection = dbConnCE
            ' Text values are trimmed and single quotes become spaces before being wrapped in
            ' quotes, e.g. " O'Neil St " is written as 'O Neil St'. Doubles go through
            ' CommaToPoint and dates through SQLDateTime.
            .CommandText = "UPDATE CARI_HESAP_ADRESLERI SET adr_RECno = " & adr_RECno & ",adr_RECid_DBCno = " & adr_RECid_DBCno & ",adr_RECid_RECno = " & adr_RECid_RECno & ",adr_SpecRECno = " & adr_SpecRECno & ",adr_iptal = " & adr_iptal & ",adr_fileid = " & adr_fileid & ",adr_hidden = " & adr_hidden & ",adr_kilitli = " & adr_kilitli & ",adr_degisti = " & adr_degisti & ",adr_checksum = " & adr_checksum & ",adr_create_user = " & adr_create_user & ",adr_create_date = " & SQLDateTime(adr_create_date) & ",adr_lastup_user = " & adr_lastup_user & ",adr_lastup_date = " & SQLDateTime(adr_lastup_date) & ",adr_special1 = '" & Replace(Trim(adr_special1), "'", " ") & "',adr_special2 = '" & Replace(Trim(adr_special2), "'", " ") & "',adr_special3 = '" & Replace(Trim(adr_special3), "'", " ") & "',adr_cari_kod = '" & Replace(Trim(adr_cari_kod), "'", " ") & "',adr_adres_no = " & adr_adres_no & ",adr_aprint_fl = " & adr_aprint_fl & ",adr_cadde = '" & Replace(Trim(adr_cadde), "'", " ") & "',adr_sokak = '" & Replace(Trim(adr_sokak), "'", " ") & "',adr_posta_kodu = '" & Replace(Trim(adr_posta_kodu), "'", " ") & "',adr_ilce = '" & Replace(Trim(adr_ilce), "'", " ") & "',adr_il = '" & Replace(Trim(adr_il), "'", " ") & "',adr_ulke = '" & Replace(Trim(adr_ulke), "'", " ") & "',adr_tel_ulke_kodu = '" & Replace(Trim(adr_tel_ulke_kodu), "'", " ") & "',adr_tel_bolge_kodu = '" & Replace(Trim(adr_tel_bolge_kodu), "'", " ") & "',adr_tel_no1 = '" & Replace(Trim(adr_tel_no1), "'", " ") & "',adr_tel_no2 = '" & Replace(Trim(adr_tel_no2), "'", " ") & "',adr_tel_faxno = '" & Replace(Trim(adr_tel_faxno), "'", " ") & "',adr_tel_modem = '" & Replace(Trim(adr_tel_modem), "'", " ") & "',adr_yon_kodu = '" & Replace(Trim(adr_yon_kodu), "'", " ") & "',adr_uzaklik_kodu = " & adr_uzaklik_kodu & ",adr_temsilci_kodu = '" & Replace(Trim(adr_temsilci_kodu), "'", " ") & "',adr_ozel_not = '" & Replace(Trim(adr_ozel_not), "'", " ") & "',adr_ziyaretperyodu = " & adr_ziyaretperyodu & ",adr_ziyaretgunu = " & CommaToPoint(adr_ziyaretgunu) & ",adr_gps_enlem = " & CommaToPoint(adr_gps_enlem) & ",adr_gps_boylam = " & CommaToPoint(adr_gps_boylam) & ",adr_ziyarethaftasi = " & adr_ziyarethaftasi & ",adr_ziygunu2_1 = " & adr_ziygunu2_1 & ",adr_ziygunu2_2 = " & adr_ziygunu2_2 & ",adr_ziygunu2_3 = " & adr_ziygunu2_3 & ",adr_ziygunu2_4 = " & adr_ziygunu2_4 & ",adr_ziygunu2_5 = " & adr_ziygunu2_5 & ",adr_ziygunu2_6 = " & adr_ziygunu2_6 & ",adr_ziygunu2_7 = " & adr_ziygunu2_7 & " " & ",bTransfer = " & bTransfer & " WHERE " & "adr_RECno = " & adr_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        bOK = True
        Return bOK
    End Function
    ''' <summary>
    ''' Deletes every local row whose adr_RECno equals the field. With the field still 0, it targets
    ''' rows stored with key 0.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM CARI_HESAP_ADRESLERI WHERE " & _
            "adr_RECno = " & adr_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row with the current adr_RECno into the fields. Returns False only when the
    ''' local connection is closed. When no row matches it still returns True and leaves the fields
    ''' unchanged, so callers cannot tell "not found" from the result.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim objReader As SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM CARI_HESAP_ADRESLERI " & _
            "WHERE adr_RECno = " & adr_RECno
            objReader = .ExecuteReader
            If objReader.Read Then
            ' NULL columns fall back to 0, "" or 1900-01-01, the same values the field
            ' initialisers use.
            adr_RECno = IfDBNull(objReader.Item("adr_RECno") , 0)
            adr_RECid_DBCno = IfDBNull(objReader.Item("adr_RECid_DBCno") , 0)
            adr_RECid_RECno = IfDBNull(objReader.Item("adr_RECid_RECno") , 0)
            adr_SpecRECno = IfDBNull(objReader.Item("adr_SpecRECno") , 0)
            adr_iptal = IfDBNull(objReader.Item("adr_iptal") , 0)
            adr_fileid = IfDBNull(objReader.Item("adr_fileid") , 0)
            adr_hidden = IfDBNull(objReader.Item("adr_hidden") , 0)
            adr_kilitli = IfDBNull(objReader.Item("adr_kilitli") , 0)
            adr_degisti = IfDBNull(objReader.Item("adr_degisti") , 0)
            adr_checksum = IfDBNull(objReader.Item("adr_checksum") , 0)
            adr_create_user = IfDBNull(objReader.Item("adr_create_user") , 0)
            adr_create_date = IfDBNull(objReader.Item("adr_create_date") , #1900-01-01#)
            adr_lastup_user = IfDBNull(objReader.Item("adr_lastup_user") , 0)
            adr_lastup_date = IfDBNull(objReader.Item("adr_lastup_date") , #1900-01-01#)
            adr_special1 = IfDBNull(objReader.Item("adr_special1") , "")
            adr_special2 = IfDBNull(objReader.Item("adr_special2") , "")
            adr_special3 = IfDBNull(objReader.Item("adr_special3") , "")
            adr_cari_kod = IfDBNull(objReader.Item("adr_cari_kod") , "")
            adr_adres_no = IfDBNull(objReader.Item("adr_adres_no") , 0)
            adr_aprint_fl = IfDBNull(objReader.Item("adr_aprint_fl") , 0)
            adr_cadde = IfDBNull(objReader.Item("adr_cadde") , "")
            adr_sokak = IfDBNull(objReader.Item("adr_sokak") , "")
            adr_posta_kodu = IfDBNull(objReader.Item("adr_posta_kodu") , "")
            adr_ilce = IfDBNull(objReader.Item("adr_ilce") , "")
            adr_il = IfDBNull(objReader.Item("adr_il") , "")
            adr_ulke = IfDBNull(objReader.Item("adr_ulke") , "")
            adr_tel_ulke_kodu = IfDBNull(objReader.Item("adr_tel_ulke_kodu") , "")
            adr_tel_bolge_kodu = IfDBNull(objReader.Item("adr_tel_bolge_kodu") , "")
            adr_tel_no1 = IfDBNull(objReader.Item("adr_tel_no1") , "")
            adr_tel_no2 = IfDBNull(objReader.Item("adr_tel_no2") , "")
            adr_tel_faxno = IfDBNull(objReader.Item("adr_tel_faxno") , "")
            adr_tel_modem = IfDBNull(objReader.Item("adr_tel_modem") , "")
            adr_yon_kodu = IfDBNull(objReader.Item("adr_yon_kodu") , "")
            adr_uzaklik_kodu = IfDBNull(objReader.Item("adr_uzaklik_kodu") , 0)
            adr_temsilci_kodu = IfDBNull(objReader.Item("adr_temsilci_kodu") , "")
            adr_ozel_not = IfDBNull(objReader.Item("adr_ozel_not") , "")
            adr_ziyaretperyodu = IfDBNull(objReader.Item("adr_ziyaretperyodu") , 0)
            adr_ziyaretgunu = IfDBNull(objReader.Item("adr_ziyaretgunu") , 0)
            adr_gps_enlem = IfDBNull(objReader.Item("adr_gps_enlem") , 0)
            adr_gps_boylam = IfDBNull(objReader.Item("adr_gps_boylam") , 0)
            adr_ziyarethaftasi = IfDBNull(objReader.Item("adr_ziyarethaftasi") , 0)
            adr_ziygunu2_1 = IfDBNull(objReader.Item("adr_ziygunu2_1") , 0)
            adr_ziygunu2_2 = IfDBNull(objReader.Item("adr_ziygunu2_2") , 0)
            adr_ziygunu2_3 = IfDBNull(objReader.Item("adr_ziygunu2_3") , 0)
            adr_ziygunu2_4 = IfDBNull(objReader.Item("adr_ziygunu2_4") , 0)
            adr_ziygunu2_5 = IfDBNull(objReader.Item("adr_ziygunu2_5") , 0)
            adr_ziygunu2_6 = IfDBNull(objReader.Item("adr_ziygunu2_6") , 0)
            adr_ziygunu2_7 = IfDBNull(objReader.Item("adr_ziygunu2_7") , 0)
            bTransfer = objReader.Item("bTransfer")
            End If

            objReader.Close()
            objReader.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function
    ''' <summary>
    ''' Loads the server row with the current adr_RECno into this instance. It opens the remote
    ''' connection if needed and closes it afterwards only when this method opened it. Returns True
    ''' after reading, found or not; a failed connection shows a message and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim cmd As New SqlClient.SqlCommand
        Dim objReader As SqlDataReader
        Dim FieldList As New clsFieldList
        Dim bWasOpen As Boolean

        Select_Online = False
        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasOpen = True
        End If
        ' Builds the field list from the current values; only the column list matters for the
        ' select it generates.
        FieldList = LoadFieldList()
        With cmd
            .CommandText = GenerateSelectQuery(pTABLENAME, FieldList) & _
            "WHERE adr_RECno = " & adr_RECno
            .Connection = dbConn
            objReader = .ExecuteReader
        End With

        ' Every returned row is copied into Me, so if several rows share the key the last one read
        ' wins.
        While objReader.Read
            LoadFrom_SQLDataReader(objReader, Me)
        End While

        objReader.Close()
        Select_Online = True
        If bWasOpen = False Then StopDBConn()
        Exit Function

' Errors return False and close the connection only if this method opened it.
L0:
        If bWasOpen = False Then StopDBConn()
        Exit Function
    End Function
    ''' <summary>
    ''' Sends this row to the server inside the caller's transaction: an insert when adr_RECno is 0,
    ''' otherwise an update by adr_RECno. After an insert the field holds the server's new identity,
    ''' so a second call on the same instance updates instead of inserting again. Returns True on
    ''' success; failure shows the error and returns False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo L1
        Dim bWasOpen As Boolean
        Dim byNewRec As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim objReader As SqlClient.SqlDataReader
        Dim updateStatement As String
        UploadToServer = False
        ' The local connection must be open even though only dbConn is used below.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasOpen = True
        End If
        ' The transaction passed in must belong to dbConn. When this method has to open the
        ' connection itself, the caller's transaction cannot have been started on that new
        ' connection.
        cmd.Connection = dbConn
        cmd.Transaction = trans
        byNewRec = True

        ' Comparing a Long with Nothing compares it with 0.
        If adr_RECno = Nothing Then
            byNewRec = True
        Else
            byNewRec = False
        End If
        If byNewRec = True Then
            ' The "adr_" prefix is passed with the field list to the online generator.
            updateStatement = GenerateInsertQueryOnline(pTABLENAME, "adr_", LoadFieldList())
            If updateStatement = String.Empty Then
                GoTo L1
            Else
                With cmd
                    .CommandText = updateStatement
                    .ExecuteNonQuery()
                End With
                ' Copies the new identity into adr_RECid_RECno. The row matches only if the server
                ' fills adr_RECno from the identity that @@IDENTITY reports for this session.
                cmd.CommandText = "UPDATE CARI_HESAP_ADRESLERI SET adr_RECid_RECno=adr_RECno " & _
                "WHERE adr_RECno=@@IDENTITY"
                cmd.ExecuteNonQuery()
                ' Reads the same session identity back so the local object now carries the server
                ' key.
                cmd.CommandText = "select @@IDENTITY as RECid"
                objReader = cmd.ExecuteReader
                If objReader.Read Then
                adr_RECno = objReader.Item("RECid")
                End If
                objReader.Close()
            End If
        Else
            updateStatement = GenerateUpdateQueryOnline(pTABLENAME, "adr_", LoadFieldList())
            If updateStatement = String.Empty Then
                GoTo L1
            Else
                With cmd
                    ' The update is limited to the row with the key currently in the field.
                    .CommandText = updateStatement & " " & _
                    "WHERE adr_RECno = " & adr_RECno
                    .ExecuteNonQuery()
                End With
            End If
        End If

        ' The success path returns here before reaching L1.
        If bWasOpen = False Then StopDBConn()
        Return True
' Also reached by the empty-statement GoTo, in which case no error is set and the message shows
' number 0.
L1:     UploadToServer = False
        If bWasOpen = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Copies server rows into the local table and has three modes. Full reload (both flags False)
    ''' deletes every local row and inserts all server rows. Resume (second flag only) fetches rows
    ''' whose key is above the local maximum and inserts them. Modified-only (first flag) fetches
    ''' rows edited at or after the newest local edit date, then inserts or updates each one.
    ''' Progress is reported through glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo L0

        Dim cmd As New SqlClient.SqlCommand
        Dim objReaderOnline As SqlClient.SqlDataReader

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim objReaderLocal As SqlServerCe.SqlCeDataReader

        Dim bWasOpen As Boolean
        Dim Mikro1_temp As clsCARI_HESAP_ADRESLERI

        Dim FieldList As New clsFieldList
        Dim bContinue As Boolean
        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasOpen = True
        End If
        If bOnlyModified = False Then
            With cmdLocal
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' A full reload empties the local table first, so every downloaded row can be
                    ' inserted without an existence check.
                    .CommandText = "DELETE FROM CARI_HESAP_ADRESLERI"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(adr_RECno) as MAX_RECno FROM CARI_HESAP_ADRESLERI " & _
                    "WHERE 1=1 "
                    objReaderLocal = .ExecuteReader
                    If objReaderLocal.Read Then
                        ' Example: local maximum key 1200 appends "AND adr_RECno > 1200". An empty
                        ' table gives MAX NULL, IfDBNull turns it into 0, and all server rows
                        ' match "> 0".
                        sFilter = sFilter & "AND adr_RECno > " & IfDBNull(objReaderLocal.Item("MAX_RECno"), 0)
                    End If
                    objReaderLocal.Close()
                    objReaderLocal.Dispose()
                End If

                .Dispose()
            End With
        Else
            With cmdLocal
                .Connection = dbConnCE
                ' The filter already in sFilter narrows this local maximum as well.
                .CommandText = "SELECT MAX(adr_lastup_date) as MAX_EditDate FROM CARI_HESAP_ADRESLERI " & _
                "WHERE 1=1 " & sFilter
                objReaderLocal = .ExecuteReader
                If objReaderLocal.Read Then
                    If Not IsDBNull(objReaderLocal.Item("MAX_EditDate")) Then
                        ' Uses >= so rows edited at exactly the newest local time are fetched
                        ' again. Example: newest local edit at 10:15 fetches rows edited at 10:15
                        ' and later; rows already present locally are then updated, not
                        ' duplicated.
                        sFilter = sFilter & " AND adr_lastup_date>=" & SQLDateTime(objReaderLocal.Item("MAX_EditDate")) & " "
                    End If
                End If
                objReaderLocal.Close()
                objReaderLocal.Dispose()
                .Dispose()
            End With
        End If
        '### Second , extract records from remote server...
        With cmd
            .Connection = dbConn
            ' Counts with the same filter as the main select, so glb_ProsesMaxRecord matches the
            ' rows the loop will read. NOLOCK lets the count run without waiting on other
            ' sessions' locks.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_HESAP_ADRESLERI WITH (NOLOCK) " & _
            "WHERE 1=1 " & sFilter
            objReaderOnline = .ExecuteReader
            ' Both counters are reset before the count, so a progress display sees 0 of 0 until
            ' the total is known.
            glb_ProsesMaxRecord = 0 : glb_ProsesActiveRecord = 0
            If objReaderOnline.Read Then
                glb_ProsesMaxRecord = IfDBNull(objReaderOnline.Item("ToplamKayit"), 0)
            End If
            objReaderOnline.Close()
            FieldList = LoadFieldList()
            .CommandText = GenerateSelectQuery(pTABLENAME, FieldList) & _
            " WHERE 1 = 1 " & sFilter
            If bOnlyModified = True Then
                ' Modified-only mode orders by edit date and then key, so rows arrive in the order
                ' they changed.
                .CommandText = .CommandText & "  ORDER BY adr_lastup_date,adr_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY adr_RECno "
            End If
            objReaderOnline = .ExecuteReader
        End With

        While objReaderOnline.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' The True argument skips the constructor's table checks, so creating one object per
            ' row issues no extra local queries.
            Mikro1_temp = New clsCARI_HESAP_ADRESLERI(True, False)
            LoadFrom_SQLDataReader(objReaderOnline, Mikro1_temp)

            ' Rows are inserted blindly when there is no filter (full reload on an emptied table)
            ' or in resume mode, where every key is above the local maximum. Any other filter
            ' needs the existence check below.
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                Mikro1_temp.Insert_Local()
            Else
                bContinue = True
                ' A new command is made for each row because the previous one was disposed.
                cmdLocal = New SqlServerCe.SqlCeCommand
                With cmdLocal
                    .Connection = dbConnCE
                    .CommandText = "SELECT adr_RECno FROM CARI_HESAP_ADRESLERI " & _
                    "WHERE adr_RECno=" & Mikro1_temp.adr_RECno
                    objReaderLocal = .ExecuteReader
                    If objReaderLocal.Read Then bContinue = False
                    objReaderLocal.Close()
                    objReaderLocal.Dispose()
                    .Dispose()
                End With
                If bContinue = True Then
                    Mikro1_temp.Insert_Local()
                Else
                    ' The row already exists locally, so its columns are overwritten with the
                    ' server values.
                    Mikro1_temp.Update_Local()
                End If

            End If
            ' Lets the UI process events so progress can be drawn and a cancel request can set
            ' glb_ProsesCanceled. Cancelling stops the loop, but the method still returns True.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        objReaderOnline.Close()
        Download_All_FromServer = True
        If bWasOpen = False Then StopDBConn()
        Exit Function
' On error, both readers that may be open are closed, the connection is closed only if this method
' opened it, and the error is shown; the result stays False.
L0:
        If Not IsNothing(objReaderOnline) Then objReaderOnline.Close()
        If Not IsNothing(objReaderLocal) Then objReaderLocal.Close()
        If bWasOpen = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Drops the local table only if INFORMATION_SCHEMA lists it. Does nothing when the local
    ''' connection is closed.
    ''' </summary>
    Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim sysCmd As New SqlCeCommand
        Dim bExists As Boolean
        Dim reader As SqlCeDataReader
        bExists = False
        With sysCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
            "WHERE TABLE_NAME ='CARI_HESAP_ADRESLERI'"
            reader = .ExecuteReader
            If reader.Read Then
                bExists = True
            End If
            reader.Close()
            reader.Dispose()
            .Dispose()
        End With
        If bExists = True Then
            sysCmd = New SqlCeCommand
            With sysCmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE " & "CARI_HESAP_ADRESLERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub


#Region "CODE OBJECTS"

    ''' <summary>
    ''' With bNoControl True no database work is done, which is how per-row temporary objects are
    ''' made. Otherwise, if the local connection is open, it checks that the table exists and
    ''' creates it when missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl = True Then Exit Sub

        'Tablo yoksa - yarat - varsa bisey yapma olduğu gibi kalsın.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim sysCmd As New SqlCeCommand
        Dim bExists As Boolean
        Dim reader As SqlCeDataReader
        bExists = False
        With sysCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
            "WHERE TABLE_NAME ='" & pTABLENAME & "'"
            reader = .ExecuteReader
            If reader.Read Then
                bExists = True
            End If
            reader.Close()
            reader.Dispose()
            .Dispose()
        End With

        ' Runs before CreateTable_Local, which reads its column list from sysobjectsce and
        ' syscolumnsce.
        If bDownloadSysObjects = True Then DownloadSysObjects()

        If bExists = False Then
            CreateTable_Local()
        End If

    End Sub
    Public Function UploadToServerQuery() As String
        On Error GoTo L0
        Dim updateStatement As String
        UploadToServerQuery = ""
        If adr_RECno = Nothing Then
            ' adr_RECno is left out so the server assigns it. Create and last-update user come
            ' from glb_User_no instead of the fields, and the last-update date is the server's
            ' GETDATE().
            updateStatement = "INSERT INTO CARI_HESAP_ADRESLERI (" & _
            "adr_RECid_DBCno,adr_RECid_RECno,adr_SpecRECno,adr_iptal,adr_fileid,adr_hidden,adr_kilitli, " & _
            "adr_degisti,adr_checksum,adr_create_user,adr_create_date,adr_lastup_user,adr_lastup_date,adr_special1, " & _
            "adr_special2,adr_special3,adr_cari_kod,adr_adres_no,adr_aprint_fl,adr_cadde,adr_sokak, " & _
            "adr_posta_kodu,adr_ilce,adr_il,adr_ulke,adr_tel_ulke_kodu,adr_tel_bolge_kodu,adr_tel_no1, " & _
            "adr_tel_no2,adr_tel_faxno,adr_tel_modem,adr_yon_kodu,adr_uzaklik_kodu,adr_temsilci_kodu,adr_ozel_not, " & _
            "adr_ziyaretperyodu,adr_ziyaretgunu,adr_gps_enlem,adr_gps_boylam,adr_ziyarethaftasi,adr_ziygunu2_1,adr_ziygunu2_2, " & _
            "adr_ziygunu2_3,adr_ziygunu2_4,adr_ziygunu2_5,adr_ziygunu2_6,adr_ziygunu2_7" & _
            ") VALUES (" & _
            "" & adr_RECid_DBCno & "," & adr_RECid_RECno & "," & adr_SpecRECno & "," & adr_iptal & "," & adr_fileid & "," & adr_hidden & "," & adr_kilitli & "," & _
            "" & adr_degisti & "," & adr_checksum & "," & glb_User_no & ", " & SQLDateTime(adr_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim(adr_special1), "'", " ") & "','" & _
            "" & Replace(Trim(adr_special2), "'", " ") & "','" & Replace(Trim(adr_special3), "'", " ") & "','" & Replace(Trim(adr_cari_kod), "'", " ") & "'," & adr_adres_no & "," & adr_aprint_fl & ",'" & Replace(Trim(adr_cadde), "'", " ") & "', '" & _
            "" & Replace(Trim(adr_sokak), "'", " ") & "','" & Replace(Trim(adr_posta_kodu), "'", " ") & "','" & Replace(Trim(adr_ilce), "'", " ") & "','" & Replace(Trim(adr_il), "'", " ") & "','" & Replace(Trim(adr_ulke), "'", " ") & "','" & Replace(Trim(adr_tel_ulke_kodu), "'", " ") & "','" & _
            "" & Replace(Trim(adr_tel_bolge_kodu), "'", " ") & "','" & Replace(Trim(adr_tel_no1), "'", " ") & "','" & Replace(Trim(adr_tel_no2), "'", " ") & "','" & Replace(Trim(adr_tel_faxno), "'", " ") & "', '" & Replace(Trim(adr_tel_modem), "'", " ") & "','" & Replace(Trim(adr_yon_kodu), "'", " ") & "'," & adr_uzaklik_kodu & ",'" & Replace(Trim(adr_temsilci_kodu), "'", " ") & "','" & Replace(Trim(adr_ozel_not), "'", " ") & "'," & adr_ziyaretperyodu & "," & CommaToPoint(adr_ziyaretgunu) & "," & CommaToPoint(adr_gps_enlem) & "," & CommaToPoint(adr_gps_boylam) & "," & adr_ziyarethaftasi & ", " & _
            "" & adr_ziygunu2_1 & "," & adr_ziygunu2_2 & "," & adr_ziygunu2_3 & "," & adr_ziygunu2_4 & "," & adr_ziygunu2_5 & "," & adr_ziygunu2_6 & "," & adr_ziygunu2_7 & " )" & vbCrLf
            ' Statements are separated by vbCrLf so the lines run as one batch; @@IDENTITY ties
            ' the UPDATE and SELECT to the row just inserted.
            updateStatement = updateStatement & "UPDATE CARI_HESAP_ADRESLERI SET adr_RECid_RECno=adr_RECno " & _
            "WHERE adr_RECno=@@IDENTITY" & vbCrLf
            updateStatement = updateStatement & "SELECT @adr_RECno=@@IDENTITY" & vbCrLf
        Else
            ' The update leaves adr_create_date and adr_RECno untouched and stamps adr_lastup_date
            ' with the server's GETDATE(). Text values get the same trim and quote-to-space
            ' treatment as Update_Local.
            updateStatement = "UPDATE CARI_HESAP_ADRESLERI SET adr_RECid_DBCno = " & adr_RECid_DBCno & ",adr_RECid_RECno = " & adr_RECid_RECno & ",adr_SpecRECno = " & adr_SpecRECno & ",adr_iptal = " & adr_iptal & ",adr_fileid = " & adr_fileid & ",adr_hidden = " & adr_hidden & ",adr_kilitli = " & adr_kilitli & ",adr_degisti = " & adr_degisti & ",adr_checksum = " & adr_checksum & ",adr_create_user = " & adr_create_user & ",adr_lastup_user = " & adr_lastup_user & ",adr_lastup_date = GETDATE()" & ",adr_special1 = '" & Replace(Trim(adr_special1), "'", " ") & "',adr_special2 = '" & Replace(Trim(adr_special2), "'", " ") & "',adr_special3 = '" & Replace(Trim(adr_special3), "'", " ") & "',adr_cari_kod = '" & Replace(Trim(adr_cari_kod), "'", " ") & "',adr_adres_no = " & adr_adres_no & ",adr_aprint_fl = " & adr_aprint_fl & ",adr_cadde = '" & Replace(Trim(adr_cadde), "'", " ") & "',adr_sokak = '" & Replace(Trim(adr_sokak), "'", " ") & "',adr_posta_kodu = '" & Replace(Trim(adr_posta_kodu), "'", " ") & "',adr_ilce = '" & Replace(Trim(adr_ilce), "'", " ") & "',adr_il = '" & Replace(Trim(adr_il), "'", " ") & "',adr_ulke = '" & Replace(Trim(adr_ulke), "'", " ") & "',adr_tel_ulke_kodu = '" & Replace(Trim(adr_tel_ulke_kodu), "'", " ") & "',adr_tel_bolge_kodu = '" & Replace(Trim(adr_tel_bolge_kodu), "'", " ") & "',adr_tel_no1 = '" & Replace(Trim(adr_tel_no1), "'", " ") & "',adr_tel_no2 = '" & Replace(Trim(adr_tel_no2), "'", " ") & "',adr_tel_faxno = '" & Replace(Trim(adr_tel_faxno), "'", " ") & "',adr_tel_modem = '" & Replace(Trim(adr_tel_modem), "'", " ") & "',adr_yon_kodu = '" & Replace(Trim(adr_yon_kodu), "'", " ") & "',adr_uzaklik_kodu = " & adr_uzaklik_kodu & ",adr_temsilci_kodu = '" & Replace(Trim(adr_temsilci_kodu), "'", " ") & "',adr_ozel_not = '" & Replace(Trim(adr_ozel_not), "'", " ") & "',adr_ziyaretperyodu = " & adr_ziyaretperyodu & ",adr_ziyaretgunu = " & CommaToPoint(adr_ziyaretgunu) & ",adr_gps_enlem = " & CommaToPoint(adr_gps_enlem) & ",adr_gps_boylam = " & CommaToPoint(adr_gps_boylam) & ",adr_ziyarethaftasi = " & adr_ziyarethaftasi & ",adr_ziygunu2_1 = " & adr_ziygunu2_1 & ",adr_ziygunu2_2 = " & adr_ziygunu2_2 & ",adr_ziygunu2_3 = " & adr_ziygunu2_3 & ",adr_ziygunu2_4 = " & adr_ziygunu2_4 & ",adr_ziygunu2_5 = " & adr_ziygunu2_5 & ",adr_ziygunu2_6 = " & adr_ziygunu2_6 & ",adr_ziygunu2_7 = " & adr_ziygunu2_7 & " WHERE " & "adr_RECno = " & adr_RECno
            updateStatement = updateStatement & vbCrLf & "SELECT @adr_RECno=" & adr_RECno & vbCrLf
        End If
        Return updateStatement
L0:  MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return UploadToServerQuery
    End Function
    ''' <summary>
    ''' Passes this class's table name to DownloadSysObjs.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Column list shared with the server side: GenerateSelectQuery, GenerateInsertQueryOnline and
    ''' GenerateUpdateQueryOnline all use it. It has neither MID nor bTransfer. Values are taken
    ''' when it is called, so build it only after the fields are set.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim FieldList As New clsFieldList
        With FieldList
        .Add(New clsFieldL("adr_RECno", "int", adr_RECno, 0))
        .Add(New clsFieldL("adr_RECid_DBCno", "int", adr_RECid_DBCno, 0))
        .Add(New clsFieldL("adr_RECid_RECno", "int", adr_RECid_RECno, 0))
        .Add(New clsFieldL("adr_SpecRECno", "int", adr_SpecRECno, 0))
        .Add(New clsFieldL("adr_iptal", "int", adr_iptal, 0))
        .Add(New clsFieldL("adr_fileid", "int", adr_fileid, 0))
        .Add(New clsFieldL("adr_hidden", "int", adr_hidden, 0))
        .Add(New clsFieldL("adr_kilitli", "int", adr_kilitli, 0))
        .Add(New clsFieldL("adr_degisti", "int", adr_degisti, 0))
        .Add(New clsFieldL("adr_checksum", "int", adr_checksum, 0))
        .Add(New clsFieldL("adr_create_user", "int", adr_create_user, 0))
        .Add(New clsFieldL("adr_create_date", "datetime", adr_create_date, 0))
        .Add(New clsFieldL("adr_lastup_user", "int", adr_lastup_user, 0))
        .Add(New clsFieldL("adr_lastup_date", "datetime", adr_lastup_date, 0))
        .Add(New clsFieldL("adr_special1", "nvarchar", adr_special1, ""))
        .Add(New clsFieldL("adr_special2", "nvarchar", adr_special2, ""))
        .Add(New clsFieldL("adr_special3", "nvarchar", adr_special3, ""))
        .Add(New clsFieldL("adr_cari_kod", "nvarchar", adr_cari_kod, ""))
        .Add(New clsFieldL("adr_adres_no", "int", adr_adres_no, 0))
        .Add(New clsFieldL("adr_aprint_fl", "int", adr_aprint_fl, 0))
        .Add(New clsFieldL("adr_cadde", "nvarchar", adr_cadde, ""))
        .Add(New clsFieldL("adr_sokak", "nvarchar", adr_sokak, ""))
        .Add(New clsFieldL("adr_posta_kodu", "nvarchar", adr_posta_kodu, ""))
        .Add(New clsFieldL("adr_ilce", "nvarchar", adr_ilce, ""))
        .Add(New clsFieldL("adr_il", "nvarchar", adr_il, ""))
        .Add(New clsFieldL("adr_ulke", "nvarchar", adr_ulke, ""))
        .Add(New clsFieldL("adr_tel_ulke_kodu", "nvarchar", adr_tel_ulke_kodu, ""))
        .Add(New clsFieldL("adr_tel_bolge_kodu", "nvarchar", adr_tel_bolge_kodu, ""))
        .Add(New clsFieldL("adr_tel_no1", "nvarchar", adr_tel_no1, ""))
        .Add(New clsFieldL("adr_tel_no2", "nvarchar", adr_tel_no2, ""))
        .Add(New clsFieldL("adr_tel_faxno", "nvarchar", adr_tel_faxno, ""))
        .Add(New clsFieldL("adr_tel_modem", "nvarchar", adr_tel_modem, ""))
        .Add(New clsFieldL("adr_yon_kodu", "nvarchar", adr_yon_kodu, ""))
        .Add(New clsFieldL("adr_uzaklik_kodu", "int", adr_uzaklik_kodu, 0))
        .Add(New clsFieldL("adr_temsilci_kodu", "nvarchar", adr_temsilci_kodu, ""))
        .Add(New clsFieldL("adr_ozel_not", "nvarchar", adr_ozel_not, ""))
        .Add(New clsFieldL("adr_ziyaretperyodu", "int", adr_ziyaretperyodu, 0))
        .Add(New clsFieldL("adr_ziyaretgunu", "float", adr_ziyaretgunu, 0))
        .Add(New clsFieldL("adr_gps_enlem", "float", adr_gps_enlem, 0))
        .Add(New clsFieldL("adr_gps_boylam", "float", adr_gps_boylam, 0))
        .Add(New clsFieldL("adr_ziyarethaftasi", "int", adr_ziyarethaftasi, 0))
        .Add(New clsFieldL("adr_ziygunu2_1", "int", adr_ziygunu2_1, 0))
        .Add(New clsFieldL("adr_ziygunu2_2", "int", adr_ziygunu2_2, 0))
        .Add(New clsFieldL("adr_ziygunu2_3", "int", adr_ziygunu2_3, 0))
        .Add(New clsFieldL("adr_ziygunu2_4", "int", adr_ziygunu2_4, 0))
        .Add(New clsFieldL("adr_ziygunu2_5", "int", adr_ziygunu2_5, 0))
        .Add(New clsFieldL("adr_ziygunu2_6", "int", adr_ziygunu2_6, 0))
        .Add(New clsFieldL("adr_ziygunu2_7", "int", adr_ziygunu2_7, 0))
        End With
        Return FieldList
    End Function
    ''' <summary>
    ''' Same columns as LoadFieldList, but with "''" as the text default, a True flag and a trailing
    ''' number for each column. It exists for CreateTable_Local's call to
    ''' AddColumnsFromDefaultFieldList.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim FieldList As New clsFieldList
        With FieldList
        .Add(New clsFieldL("adr_RECno", "int", adr_RECno, 0, True, 4))
        .Add(New clsFieldL("adr_RECid_DBCno", "int", adr_RECid_DBCno, 0, True, 2))
        .Add(New clsFieldL("adr_RECid_RECno", "int", adr_RECid_RECno, 0, True, 4))
        .Add(New clsFieldL("adr_SpecRECno", "int", adr_SpecRECno, 0, True, 4))
        .Add(New clsFieldL("adr_iptal", "int", adr_iptal, 0, True, 2))
        .Add(New clsFieldL("adr_fileid", "int", adr_fileid, 0, True, 2))
        .Add(New clsFieldL("adr_hidden", "int", adr_hidden, 0, True, 2))
        .Add(New clsFieldL("adr_kilitli", "int", adr_kilitli, 0, True, 2))
        .Add(New clsFieldL("adr_degisti", "int", adr_degisti, 0, True, 2))
        .Add(New clsFieldL("adr_checksum", "int", adr_checksum, 0, True, 4))
        .Add(New clsFieldL("adr_create_user", "int", adr_create_user, 0, True, 2))
        .Add(New clsFieldL("adr_create_date", "datetime", adr_create_date, 0, True, 16))
        .Add(New clsFieldL("adr_lastup_user", "int", adr_lastup_user, 0, True, 2))
        .Add(New clsFieldL("adr_lastup_date", "datetime", adr_lastup_date, 0, True, 16))
        .Add(New clsFieldL("adr_special1", "nvarchar", adr_special1, "''", True, 4))
        .Add(New clsFieldL("adr_special2", "nvarchar", adr_special2, "''", True, 4))
        .Add(New clsFieldL("adr_special3", "nvarchar", adr_special3, "''", True, 4))
        .Add(New clsFieldL("adr_cari_kod", "nvarchar", adr_cari_kod, "''", True, 25))
        .Add(New clsFieldL("adr_adres_no", "int", adr_adres_no, 0, True, 4))
        .Add(New clsFieldL("adr_aprint_fl", "int", adr_aprint_fl, 0, True, 2))
        .Add(New clsFieldL("adr_cadde", "nvarchar", adr_cadde, "''", True, 50))
        .Add(New clsFieldL("adr_sokak", "nvarchar", adr_sokak, "''", True, 50))
        .Add(New clsFieldL("adr_posta_kodu", "nvarchar", adr_posta_kodu, "''", True, 8))
        .Add(New clsFieldL("adr_ilce", "nvarchar", adr_ilce, "''", True, 15))
        .Add(New clsFieldL("adr_il", "nvarchar", adr_il, "''", True, 15))
        .Add(New clsFieldL("adr_ulke", "nvarchar", adr_ulke, "''", True, 15))
        .Add(New clsFieldL("adr_tel_ulke_kodu", "nvarchar", adr_tel_ulke_kodu, "''", True, 5))
        .Add(New clsFieldL("adr_tel_bolge_kodu", "nvarchar", adr_tel_bolge_kodu, "''", True, 5))
        .Add(New clsFieldL("adr_tel_no1", "nvarchar", adr_tel_no1, "''", True, 10))
        .Add(New clsFieldL("adr_tel_no2", "nvarchar", adr_tel_no2, "''", True, 10))
        .Add(New clsFieldL("adr_tel_faxno", "nvarchar", adr_tel_faxno, "''", True, 10))
        .Add(New clsFieldL("adr_tel_modem", "nvarchar", adr_tel_modem, "''", True, 10))
        .Add(New clsFieldL("adr_yon_kodu", "nvarchar", adr_yon_kodu, "''", True, 4))
        .Add(New clsFieldL("adr_uzaklik_kodu", "int", adr_uzaklik_kodu, 0, True, 2))
        .Add(New clsFieldL("adr_temsilci_kodu", "nvarchar", adr_temsilci_kodu, "''", True, 25))
        .Add(New clsFieldL("adr_ozel_not", "nvarchar", adr_ozel_not, "''", True, 50))
        .Add(New clsFieldL("adr_ziyaretperyodu", "int", adr_ziyaretperyodu, 0, True, 1))
        .Add(New clsFieldL("adr_ziyaretgunu", "float", adr_ziyaretgunu, 0, True, 8))
        .Add(New clsFieldL("adr_gps_enlem", "float", adr_gps_enlem, 0, True, 8))
        .Add(New clsFieldL("adr_gps_boylam", "float", adr_gps_boylam, 0, True, 8))
        .Add(New clsFieldL("adr_ziyarethaftasi", "int", adr_ziyarethaftasi, 0, True, 1))
        .Add(New clsFieldL("adr_ziygunu2_1", "int", adr_ziygunu2_1, 0, True, 2))
        .Add(New clsFieldL("adr_ziygunu2_2", "int", adr_ziygunu2_2, 0, True, 2))
        .Add(New clsFieldL("adr_ziygunu2_3", "int", adr_ziygunu2_3, 0, True, 2))
        .Add(New clsFieldL("adr_ziygunu2_4", "int", adr_ziygunu2_4, 0, True, 2))
        .Add(New clsFieldL("adr_ziygunu2_5", "int", adr_ziygunu2_5, 0, True, 2))
        .Add(New clsFieldL("adr_ziygunu2_6", "int", adr_ziygunu2_6, 0, True, 2))
        .Add(New clsFieldL("adr_ziygunu2_7", "int", adr_ziygunu2_7, 0, True, 2))
        End With
        Return FieldList
    End Function
    ''' <summary>
    ''' Copies one server row into the given instance; Select_Online passes Me and
    ''' Download_All_FromServer a temporary object. On Error Resume Next means a missing column or a
    ''' failed conversion leaves that field at its previous value and copying continues, so a partly
    ''' loaded object gives no sign of it.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cCARI_HESAP_ADRESLERI As clsCARI_HESAP_ADRESLERI)
        On Error Resume Next
        With cCARI_HESAP_ADRESLERI
        .adr_RECno = IfDBNull(dr.Item("adr_RECno") ,0)
        .adr_RECid_DBCno = IfDBNull(dr.Item("adr_RECid_DBCno") ,0)
        .adr_RECid_RECno = IfDBNull(dr.Item("adr_RECid_RECno") ,0)
        .adr_SpecRECno = IfDBNull(dr.Item("adr_SpecRECno") ,0)
        .adr_iptal = IfDBNull(dr.Item("adr_iptal") ,0)
        .adr_fileid = IfDBNull(dr.Item("adr_fileid") ,0)
        .adr_hidden = IfDBNull(dr.Item("adr_hidden") ,0)
        .adr_kilitli = IfDBNull(dr.Item("adr_kilitli") ,0)
        .adr_degisti = IfDBNull(dr.Item("adr_degisti") ,0)
        .adr_checksum = IfDBNull(dr.Item("adr_checksum") ,0)
        .adr_create_user = IfDBNull(dr.Item("adr_create_user") ,0)
        .adr_create_date = IfDBNull(dr.Item("adr_create_date") ,#1900-01-01#)
        .adr_lastup_user = IfDBNull(dr.Item("adr_lastup_user") ,0)
        .adr_lastup_date = IfDBNull(dr.Item("adr_lastup_date") ,#1900-01-01#)
        .adr_special1 = IfDBNull(dr.Item("adr_special1") ,"")
        .adr_special2 = IfDBNull(dr.Item("adr_special2") ,"")
        .adr_special3 = IfDBNull(dr.Item("adr_special3") ,"")
        .adr_cari_kod = IfDBNull(dr.Item("adr_cari_kod") ,"")
        .adr_adres_no = IfDBNull(dr.Item("adr_adres_no") ,0)
        .adr_aprint_fl = IfDBNull(dr.Item("adr_aprint_fl") ,0)
        .adr_cadde = IfDBNull(dr.Item("adr_cadde") ,"")
        .adr_sokak = IfDBNull(dr.Item("adr_sokak") ,"")
        .adr_posta_kodu = IfDBNull(dr.Item("adr_posta_kodu") ,"")
        .adr_ilce = IfDBNull(dr.Item("adr_ilce") ,"")
        .adr_il = IfDBNull(dr.Item("adr_il") ,"")
        .adr_ulke = IfDBNull(dr.Item("adr_ulke") ,"")
        .adr_tel_ulke_kodu = IfDBNull(dr.Item("adr_tel_ulke_kodu") ,"")
        .adr_tel_bolge_kodu = IfDBNull(dr.Item("adr_tel_bolge_kodu") ,"")
        .adr_tel_no1 = IfDBNull(dr.Item("adr_tel_no1") ,"")
        .adr_tel_no2 = IfDBNull(dr.Item("adr_tel_no2") ,"")
        .adr_tel_faxno = IfDBNull(dr.Item("adr_tel_faxno") ,"")
        .adr_tel_modem = IfDBNull(dr.Item("adr_tel_modem") ,"")
        .adr_yon_kodu = IfDBNull(dr.Item("adr_yon_kodu") ,"")
        .adr_uzaklik_kodu = IfDBNull(dr.Item("adr_uzaklik_kodu") ,0)
        .adr_temsilci_kodu = IfDBNull(dr.Item("adr_temsilci_kodu") ,"")
        .adr_ozel_not = IfDBNull(dr.Item("adr_ozel_not") ,"")
        .adr_ziyaretperyodu = IfDBNull(dr.Item("adr_ziyaretperyodu") ,0)
        .adr_ziyaretgunu = IfDBNull(dr.Item("adr_ziyaretgunu") ,0)
        .adr_gps_enlem = IfDBNull(dr.Item("adr_gps_enlem") ,0)
        .adr_gps_boylam = IfDBNull(dr.Item("adr_gps_boylam") ,0)
        .adr_ziyarethaftasi = IfDBNull(dr.Item("adr_ziyarethaftasi") ,0)
        .adr_ziygunu2_1 = IfDBNull(dr.Item("adr_ziygunu2_1") ,0)
        .adr_ziygunu2_2 = IfDBNull(dr.Item("adr_ziygunu2_2") ,0)
        .adr_ziygunu2_3 = IfDBNull(dr.Item("adr_ziygunu2_3") ,0)
        .adr_ziygunu2_4 = IfDBNull(dr.Item("adr_ziygunu2_4") ,0)
        .adr_ziygunu2_5 = IfDBNull(dr.Item("adr_ziygunu2_5") ,0)
        .adr_ziygunu2_6 = IfDBNull(dr.Item("adr_ziygunu2_6") ,0)
        .adr_ziygunu2_7 = IfDBNull(dr.Item("adr_ziygunu2_7") ,0)
End With
    End Sub

#End Region

End Class
