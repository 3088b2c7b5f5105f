Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' Instances are built only through New(bNoControl, ...), because the class declares no
''' parameterless constructor, so every caller decides whether the local table check runs.
''' </summary>
Public Class clsDEPOLAR
    Implements IDisposable

    ''' <summary>
    ''' Row key shared by all methods: 0 means the row has not been stored yet, which makes
    ''' Insert_Local assign MAX+1 and makes UploadToServer and UploadToServerQuery build an INSERT;
    ''' any other value makes them target the row with that id.
    ''' </summary>
    Public dep_RECno As Long = 0
    Public dep_RECid_DBCno As Integer = 0
    Public dep_RECid_RECno As Long = 0
    Public dep_SpecRECno As Long = 0
    Public dep_iptal As Long = 0
    Public dep_fileid As Integer = 0
    Public dep_hidden As Long = 0
    Public dep_kilitli As Long = 0
    Public dep_degisti As Long = 0
    Public dep_checksum As Long = 0
    Public dep_create_user As Integer = 0
    ''' <summary>
    ''' The 1900-01-01 start value is the same default that Select_Local and LoadFrom_SQLDataReader
    ''' substitute for a NULL date, so an unset date and a NULL date read back alike.
    ''' </summary>
    Public dep_create_date As Date = DateSerial(1900, 1, 1)
    Public dep_lastup_user As Integer = 0
    Public dep_lastup_date As Date = DateSerial(1900, 1, 1)
    Public dep_special1 As String = ""
    Public dep_special2 As String = ""
    Public dep_special3 As String = ""
    Public dep_no As Long = 0
    Public dep_adi As String = ""
    Public dep_grup_no As Long = 0
    Public dep_tipi As Byte = 0
    Public dep_DepoSevkOtoFiyat As Byte = 0
    Public dep_hareket_tipi As Byte = 0
    Public dep_firmano As Long = 0
    Public dep_subeno As Long = 0
    Public dep_muh_kodu As String = ""
    Public dep_sor_mer_kodu As String = ""
    Public dep_DepoSevkUygFiyat As Long = 0
    Public dep_cadde As String = ""
    Public dep_sokak As String = ""
    Public dep_posta_Kodu As String = ""
    Public dep_Ilce As String = ""
    Public dep_Il As String = ""
    Public dep_Ulke As String = ""
    Public dep_gps_enlem As Double = 0
    Public dep_gps_boylam As Double = 0
    Public dep_alani As Double = 0
    Public dep_rafhacmi As Double = 0
    Public dep_yetkili_email As String = ""
    Public dep_satis_alani As Double = 0
    Public dep_sergi_alani As Double = 0
    Public dep_otopark_alani As Double = 0
    Public dep_otopark_kapasite As Long = 0
    Public dep_kasa_sayisi As Long = 0
    Public dep_kamyon_kasa_hacmi As Double = 0
    Public dep_kamyon_istiab_haddi As Double = 0
    Public dep_dizin_adi As String = ""
    Public dep_tel_ulke_kodu As String = ""
    Public dep_tel_bolge_kodu As String = ""
    Public dep_tel_no1 As String = ""
    Public dep_tel_no2 As String = ""
    Public dep_tel_faxno As String = ""
    Public dep_tel_modem As String = ""
    Public dep_envanter_harici_fl As Long = 0

    ''' <summary>
    ''' Local-only column: CreateTable_Local adds it with DEFAULT 0 and Insert_Local and
    ''' Update_Local write it, but LoadFieldList leaves it out, so the server queries never carry
    ''' it. Instances filled from the server keep the Long default 0.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Table name used in the metadata lookups, the CREATE and DROP statements and the generated
    ''' queries; the hand-written SQL elsewhere names DEPOLAR literally, so the two must agree.
    ''' </summary>
    Dim pTABLENAME As String = "DEPOLAR"

    ''' <summary>
    ''' Raw SQL fragment appended after "WHERE 1=1 " in Download_All_FromServer, so it must begin
    ''' with AND when it is not empty. That method extends it in place and never resets it, so a
    ''' second call on the same instance starts from the extended filter.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Resets every field with Nothing, which gives value types their zero values (dates become
    ''' DateTime.MinValue, not the 1900 default) and leaves strings as Nothing. The class keeps no
    ''' command or connection in fields, so this releases no database resource.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        dep_RECno = Nothing
        dep_RECid_DBCno = Nothing
        dep_RECid_RECno = Nothing
        dep_SpecRECno = Nothing
        dep_iptal = Nothing
        dep_fileid = Nothing
        dep_hidden = Nothing
        dep_kilitli = Nothing
        dep_degisti = Nothing
        dep_checksum = Nothing
        dep_create_user = Nothing
        dep_create_date = Nothing
        dep_lastup_user = Nothing
        dep_lastup_date = Nothing
        dep_special1 = Nothing
        dep_special2 = Nothing
        dep_special3 = Nothing
        dep_no = Nothing
        dep_adi = Nothing
        dep_grup_no = Nothing
        dep_tipi = Nothing
        dep_DepoSevkOtoFiyat = Nothing
        dep_hareket_tipi = Nothing
        dep_firmano = Nothing
        dep_subeno = Nothing
        dep_muh_kodu = Nothing
        dep_sor_mer_kodu = Nothing
        dep_DepoSevkUygFiyat = Nothing
        dep_cadde = Nothing
        dep_sokak = Nothing
        dep_posta_Kodu = Nothing
        dep_Ilce = Nothing
        dep_Il = Nothing
        dep_Ulke = Nothing
        dep_gps_enlem = Nothing
        dep_gps_boylam = Nothing
        dep_alani = Nothing
        dep_rafhacmi = Nothing
        dep_yetkili_email = Nothing
        dep_satis_alani = Nothing
        dep_sergi_alani = Nothing
        dep_otopark_alani = Nothing
        dep_otopark_kapasite = Nothing
        dep_kasa_sayisi = Nothing
        dep_kamyon_kasa_hacmi = Nothing
        dep_kamyon_istiab_haddi = Nothing
        dep_dizin_adi = Nothing
        dep_tel_ulke_kodu = Nothing
        dep_tel_bolge_kodu = Nothing
        dep_tel_no1 = Nothing
        dep_tel_no2 = Nothing
        dep_tel_faxno = Nothing
        dep_tel_modem = Nothing
        dep_envanter_harici_fl = Nothing

        bTransfer = Nothing

        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Builds the local DEPOLAR table from column metadata stored in the local database. Returns
    ''' True after the CREATE and the column helper both succeed; any error returns False.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0
        Dim aFieldList As New ArrayList
        Dim cmdTemp As New SqlCeCommand
        Dim clsTemp As clsSyscolumns
        Dim ColCounter As Integer
        Dim object_id As Long
        Dim iReader As SqlCeDataReader

        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE" & _
            " name = '" & pTABLENAME & "'"
            object_id = cmdTemp.ExecuteScalar 'If the table not exists, the query returns "nothing"

            ' When no table row matched, object_id holds 0, because Nothing converts to 0 for a
            ' Long, and the column query then runs with id =0.
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & CStr(object_id)
            iReader = .ExecuteReader
            ' Each metadata row becomes a clsSyscolumns holding the name, the xtype code and the
            ' length; the list keeps the order in which the reader returns them, and that order
            ' becomes the column order of the new table.
            While iReader.Read
                clsTemp = New clsSyscolumns
                clsTemp.columnName = iReader.Item("name")
                clsTemp.xtype = iReader.Item("xtype")
                clsTemp.length = iReader.Item("length")
                aFieldList.Add(clsTemp)
            End While
            iReader.Close()
            iReader.Dispose()

            ' The statement is assembled in three parts: an identity MID primary key first, then
            ' each metadata column as nullable, then the local-only bTransfer flag.
            .CommandText = "CREATE TABLE " & pTABLENAME & "("

            .CommandText &= "MID int IDENTITY(1, 1) PRIMARY KEY,"

            For ColCounter = 0 To aFieldList.Count - 1
                clsTemp = aFieldList(ColCounter)
                ' For a column whose xtype GetADOTypeCE maps to nvarchar, with length 50, this
                ' pass appends "dep_adi nvarchar(50) NULL,"; any other mapped type gets no length
                ' suffix. The case-insensitive comparison accepts the mapped name in any casing.
                .CommandText &= clsTemp.columnName & " " & GetADOTypeCE(clsTemp.xtype)
                If UCase(GetADOTypeCE(clsTemp.xtype)) = "NVARCHAR" Then
                    .CommandText &= "(" & clsTemp.length & ")"
                End If
                .CommandText &= " NULL,"
            Next

            ' Every loop pass ends with a comma, so bTransfer has to stay the final column to
            ' close the list without a trailing comma. With an empty metadata list the table still
            ' gets MID and bTransfer.
            .CommandText &= "bTransfer int DEFAULT 0 NULL" & ")"

            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        ' Runs only after the CREATE has succeeded, so the table exists when the helper receives
        ' the table name, the metadata columns already used and the DefaultFieldList definitions.
        AddColumnsFromDefaultFieldList(pTABLENAME, aFieldList, DefaultFieldList)

        Return True

' Any error from the metadata queries, the CREATE or the helper lands here: the reader is closed
' if it was opened and False is returned.
L0:
        If Not iReader Is Nothing Then
            iReader.Close()
        End If

        Return (False)
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. Returns True once the INSERT runs, and
    ''' False on any error or when GenerateInsertQuery returns an empty string, since Exit Function
    ''' leaves the Boolean default.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo L0
        Dim bReturn As Boolean = False
        Dim aFieldList As New clsFieldList
        Dim cmdTemp As New SqlCeCommand
        Dim sSQL As String
        Dim iReader As SqlCeDataReader

        ' A zero dep_RECno receives the next local id, MAX+1. With a local maximum of 41 the row
        ' becomes 42; on an empty table MAX is NULL, so the field stays 0 and becomes 1. A nonzero
        ' id, such as one copied from the server during a download, is kept unchanged.
        If dep_RECno = 0 Then
            With cmdTemp
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dep_RECno) as MAXID FROM DEPOLAR WHERE 1=1 "
                iReader = .ExecuteReader
                If iReader.Read Then
                    If Not IsDBNull(iReader("MAXID")) Then
                        dep_RECno = iReader("MAXID")
                    End If
                End If
                iReader.Close()
                iReader.Dispose()
                dep_RECno += 1
            End With
        End If

        ' The list carries each mapped field with its current value plus bTransfer. Its string
        ' defaults ("0", "DateSerial(1900,1,1)", "") differ in form from those in LoadFieldList
        ' and DefaultFieldList, so the three lists are not interchangeable.
        With aFieldList
            .Add(New clsFieldL("dep_RECno", "int", dep_RECno, "0", True, 0))
            .Add(New clsFieldL("dep_RECid_DBCno", "int", dep_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("dep_RECid_RECno", "int", dep_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("dep_SpecRECno", "int", dep_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("dep_iptal", "int", dep_iptal, "0", True, 0))
            .Add(New clsFieldL("dep_fileid", "int", dep_fileid, "0", True, 0))
            .Add(New clsFieldL("dep_hidden", "int", dep_hidden, "0", True, 0))
            .Add(New clsFieldL("dep_kilitli", "int", dep_kilitli, "0", True, 0))
            .Add(New clsFieldL("dep_degisti", "int", dep_degisti, "0", True, 0))
            .Add(New clsFieldL("dep_checksum", "int", dep_checksum, "0", True, 0))
            .Add(New clsFieldL("dep_create_user", "int", dep_create_user, "0", True, 0))
            .Add(New clsFieldL("dep_create_date", "datetime", dep_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("dep_lastup_user", "int", dep_lastup_user, "0", True, 0))
            .Add(New clsFieldL("dep_lastup_date", "datetime", dep_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("dep_special1", "nvarchar", dep_special1, "", True, 0))
            .Add(New clsFieldL("dep_special2", "nvarchar", dep_special2, "", True, 0))
            .Add(New clsFieldL("dep_special3", "nvarchar", dep_special3, "", True, 0))
            .Add(New clsFieldL("dep_no", "int", dep_no, "0", True, 0))
            .Add(New clsFieldL("dep_adi", "nvarchar", dep_adi, "", True, 0))
            .Add(New clsFieldL("dep_grup_no", "int", dep_grup_no, "0", True, 0))
            .Add(New clsFieldL("dep_tipi", "int", dep_tipi, "0", True, 0))
            .Add(New clsFieldL("dep_DepoSevkOtoFiyat", "int", dep_DepoSevkOtoFiyat, "0", True, 0))
            .Add(New clsFieldL("dep_hareket_tipi", "int", dep_hareket_tipi, "0", True, 0))
            .Add(New clsFieldL("dep_firmano", "int", dep_firmano, "0", True, 0))
            .Add(New clsFieldL("dep_subeno", "int", dep_subeno, "0", True, 0))
            .Add(New clsFieldL("dep_muh_kodu", "nvarchar", dep_muh_kodu, "", True, 0))
            .Add(New clsFieldL("dep_sor_mer_kodu", "nvarchar", dep_sor_mer_kodu, "", True, 0))
            .Add(New clsFieldL("dep_DepoSevkUygFiyat", "int", dep_DepoSevkUygFiyat, "0", True, 0))
            .Add(New clsFieldL("dep_cadde", "nvarchar", dep_cadde, "", True, 0))
            .Add(New clsFieldL("dep_sokak", "nvarchar", dep_sokak, "", True, 0))
            .Add(New clsFieldL("dep_posta_Kodu", "nvarchar", dep_posta_Kodu, "", True, 0))
            .Add(New clsFieldL("dep_Ilce", "nvarchar", dep_Ilce, "", True, 0))
            .Add(New clsFieldL("dep_Il", "nvarchar", dep_Il, "", True, 0))
            .Add(New clsFieldL("dep_Ulke", "nvarchar", dep_Ulke, "", True, 0))
            .Add(New clsFieldL("dep_gps_enlem", "float", dep_gps_enlem, "0", True, 0))
            .Add(New clsFieldL("dep_gps_boylam", "float", dep_gps_boylam, "0", True, 0))
            .Add(New clsFieldL("dep_alani", "float", dep_alani, "0", True, 0))
            .Add(New clsFieldL("dep_rafhacmi", "float", dep_rafhacmi, "0", True, 0))
            .Add(New clsFieldL("dep_yetkili_email", "nvarchar", dep_yetkili_email, "", True, 0))
            .Add(New clsFieldL("dep_satis_alani", "float", dep_satis_alani, "0", True, 0))
            .Add(New clsFieldL("dep_sergi_alani", "float", dep_sergi_alani, "0", True, 0))
            .Add(New clsFieldL("dep_otopark_alani", "float", dep_otopark_alani, "0", True, 0))
            .Add(New clsFieldL("dep_otopark_kapasite", "int", dep_otopark_kapasite, "0", True, 0))
            .Add(New clsFieldL("dep_kasa_sayisi", "int", dep_kasa_sayisi, "0", True, 0))
            .Add(New clsFieldL("dep_kamyon_kasa_hacmi", "float", dep_kamyon_kasa_hacmi, "0", True, 0))
            .Add(New clsFieldL("dep_kamyon_istiab_haddi", "float", dep_kamyon_istiab_haddi, "0", True, 0))
            .Add(New clsFieldL("dep_dizin_adi", "nvarchar", dep_dizin_adi, "", True, 0))
            .Add(New clsFieldL("dep_tel_ulke_kodu", "nvarchar", dep_tel_ulke_kodu, "", True, 0))
            .Add(New clsFieldL("dep_tel_bolge_kodu", "nvarchar", dep_tel_bolge_kodu, "", True, 0))
            .Add(New clsFieldL("dep_tel_no1", "nvarchar", dep_tel_no1, "", True, 0))
            .Add(New clsFieldL("dep_tel_no2", "nvarchar", dep_tel_no2, "", True, 0))
            .Add(New clsFieldL("dep_tel_faxno", "nvarchar", dep_tel_faxno, "", True, 0))
            .Add(New clsFieldL("dep_tel_modem", "nvarchar", dep_tel_modem, "", True, 0))
            .Add(New clsFieldL("dep_envanter_harici_fl", "int", dep_envanter_harici_fl, "0", True, 0))
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))
        End With

        ' The INSERT text comes entirely from GenerateInsertQuery; an empty result skips the
        ' command and the function returns False.
        sSQL = GenerateInsertQuery(pTABLENAME, aFieldList)
        If sSQL = String.Empty Then
            Exit Function
        End If

        With cmdTemp
            .CommandText = sSQL
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return (True)

' The reader is only opened during the id lookup, so this close matters only when that lookup
' fails.
L0:
        If Not iReader Is Nothing Then
            iReader.Close()
        End If

        Return (False)
    End Function

    ''' <summary>
    ''' Overwrites the local row whose dep_RECno matches, writing every field including bTransfer.
    ''' With no error handler, a failing command raises to the caller; on success True is returned
    ''' whether or not any row matched.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim bReturn As Boolean = False
        Dim cmdTemp As New SqlCeCommand

        With cmdTemp
            .Connection = dbConnCE
            ' String values are trimmed and each apostrophe becomes a space so it cannot end the
            ' SQL literal, for example "O'Neil" is written as "O Neil". Dates go through
            ' SQLDateTime, and doubles go through CommaToPoint, because concatenating a double
            ' under a culture whose decimal separator is a comma would give text such as 12,5 that
            ' the SQL would split into two values.
            .CommandText = "UPDATE DEPOLAR SET " & _
            "dep_RECno = " & dep_RECno & "," & _
            "dep_RECid_DBCno = " & dep_RECid_DBCno & "," & _
            "dep_RECid_RECno = " & dep_RECid_RECno & "," & _
            "dep_SpecRECno = " & dep_SpecRECno & "," & _
            "dep_iptal = " & dep_iptal & "," & _
            "dep_fileid = " & dep_fileid & "," & _
            "dep_hidden = " & dep_hidden & "," & _
            "dep_kilitli = " & dep_kilitli & "," & _
            "dep_degisti = " & dep_degisti & "," & _
            "dep_checksum = " & dep_checksum & "," & _
            "dep_create_user = " & dep_create_user & "," & _
            "dep_create_date = " & SQLDateTime(dep_create_date) & "," & _
            "dep_lastup_user = " & dep_lastup_user & "," & _
            "dep_lastup_date = " & SQLDateTime(dep_lastup_date) & "," & _
            "dep_special1 = '" & Replace(Trim(dep_special1), "'", " ") & "'," & _
            "dep_special2 = '" & Replace(Trim(dep_special2), "'", " ") & "'," & _
            "dep_special3 = '" & Replace(Trim(dep_special3), "'", " ") & "'," & _
            "dep_no = " & dep_no & "," & _
            "dep_adi = '" & Replace(Trim(dep_adi), "'", " ") & "'," & _
            "dep_grup_no = " & dep_grup_no & "," & _
            "dep_tipi = " & dep_tipi & "," & _
            "dep_DepoSevkOtoFiyat = " & dep_DepoSevkOtoFiyat & "," & _
            "dep_hareket_tipi = " & dep_hareket_tipi & "," & _
            "dep_firmano = " & dep_firmano & "," & _
            "dep_subeno = " & dep_subeno & "," & _
            "dep_muh_kodu = '" & Replace(Trim(dep_muh_kodu), "'", " ") & "'," & _
            "dep_sor_mer_kodu = '" & Replace(Trim(dep_sor_mer_kodu), "'", " ") & "'," & _
            "dep_DepoSevkUygFiyat = " & dep_DepoSevkUygFiyat & "," & _
            "dep_cadde = '" & Replace(Trim(dep_cadde), "'", " ") & "'," & _
            "dep_sokak = '" & Replace(Trim(dep_sokak), "'", " ") & "'," & _
            "dep_posta_Kodu = '" & Replace(Trim(dep_posta_Kodu), "'", " ") & "'," & _
            "dep_Ilce = '" & Replace(Trim(dep_Ilce), "'", " ") & "'," & _
            "dep_Il = '" & Replace(Trim(dep_Il), "'", " ") & "'," & _
            "dep_Ulke = '" & Replace(Trim(dep_Ulke), "'", " ") & "'," & _
            "dep_gps_enlem = " & CommaToPoint(dep_gps_enlem) & "," & _
            "dep_gps_boylam = " & CommaToPoint(dep_gps_boylam) & "," & _
            "dep_alani = " & CommaToPoint(dep_alani) & "," & _
            "dep_rafhacmi = " & CommaToPoint(dep_rafhacmi) & "," & _
            "dep_yetkili_email = '" & Replace(Trim(dep_yetkili_email), "'", " ") & "'," & _
            "dep_satis_alani = " & CommaToPoint(dep_satis_alani) & "," & _
            "dep_sergi_alani = " & CommaToPoint(dep_sergi_alani) & "," & _
            "dep_otopark_alani = " & CommaToPoint(dep_otopark_alani) & "," & _
            "dep_otopark_kapasite = " & dep_otopark_kapasite & "," & _
            "dep_kasa_sayisi = " & dep_kasa_sayisi & "," & _
            "dep_kamyon_kasa_hacmi = " & CommaToPoint(dep_kamyon_kasa_hacmi) & "," & _
            "dep_kamyon_istiab_haddi = " & CommaToPoint(dep_kamyon_istiab_haddi) & "," & _
            "dep_dizin_adi = '" & Replace(Trim(dep_dizin_adi), "'", " ") & "'," & _
            "dep_tel_ulke_kodu = '" & Replace(Trim(dep_tel_ulke_kodu), "'", " ") & "'," & _
            "dep_tel_bolge_kodu = '" & Replace(Trim(dep_tel_bolge_kodu), "'", " ") & "'," & _
            "dep_tel_no1 = '" & Replace(Trim(dep_tel_no1), "'", " ") & "'," & _
            "dep_tel_no2 = '" & Replace(Trim(dep_tel_no2), "'", " ") & "'," & _
            "dep_tel_faxno = '" & Replace(Trim(dep_tel_faxno), "'", " ") & "'," & _
            "dep_tel_modem = '" & Replace(Trim(dep_tel_modem), "'", " ") & "'," & _
            "dep_envanter_harici_fl = " & dep_envanter_harici_fl & " " & _
            ",bTransfer = " & bTransfer & " WHERE dep_RECno = " & dep_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        Update_Local = True
    End Function

    ''' <summary>
    ''' Deletes by dep_RECno alone; with dep_RECno 0 it targets rows stored with id 0. Errors
    ''' propagate to the caller.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdTemp As New SqlCeCommand
        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "DELETE FROM DEPOLAR WHERE dep_RECno = " & dep_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row matching dep_RECno into the fields. Returns False only when the local
    ''' connection is closed; otherwise it returns True even when no row matched, leaving every
    ''' field unchanged.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdTemp As New SqlCeCommand
        Dim iReader As SqlCeDataReader
        Dim bReturn As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM DEPOLAR WHERE dep_RECno = " & dep_RECno
            iReader = .ExecuteReader
            ' NULL columns fall back to the class defaults (0, "" or 1900-01-01). dep_RECno is
            ' reassigned from the row, which leaves the key identical to the value that was
            ' searched for.
            If iReader.Read Then
                dep_RECno = IfDBNull(iReader("dep_RECno"), 0)
                dep_RECid_DBCno = IfDBNull(iReader("dep_RECid_DBCno"), 0)
                dep_RECid_RECno = IfDBNull(iReader("dep_RECid_RECno"), 0)
                dep_SpecRECno = IfDBNull(iReader("dep_SpecRECno"), 0)
                dep_iptal = IfDBNull(iReader("dep_iptal"), 0)
                dep_fileid = IfDBNull(iReader("dep_fileid"), 0)
                dep_hidden = IfDBNull(iReader("dep_hidden"), 0)
                dep_kilitli = IfDBNull(iReader("dep_kilitli"), 0)
                dep_degisti = IfDBNull(iReader("dep_degisti"), 0)
                dep_checksum = IfDBNull(iReader("dep_checksum"), 0)
                dep_create_user = IfDBNull(iReader("dep_create_user"), 0)
                dep_create_date = IfDBNull(iReader("dep_create_date"), DateSerial(1900, 1, 1))
                dep_lastup_user = IfDBNull(iReader("dep_lastup_user"), 0)
                dep_lastup_date = IfDBNull(iReader("dep_lastup_date"), DateSerial(1900, 1, 1))
                dep_special1 = IfDBNull(iReader("dep_special1"), "")
                dep_special2 = IfDBNull(iReader("dep_special2"), "")
                dep_special3 = IfDBNull(iReader("dep_special3"), "")
                dep_no = IfDBNull(iReader("dep_no"), 0)
                dep_adi = IfDBNull(iReader("dep_adi"), "")
                dep_grup_no = IfDBNull(iReader("dep_grup_no"), 0)
                dep_tipi = IfDBNull(iReader("dep_tipi"), 0)
                dep_DepoSevkOtoFiyat = IfDBNull(iReader("dep_DepoSevkOtoFiyat"), 0)
                dep_hareket_tipi = IfDBNull(iReader("dep_hareket_tipi"), 0)
                dep_firmano = IfDBNull(iReader("dep_firmano"), 0)
                dep_subeno = IfDBNull(iReader("dep_subeno"), 0)
                dep_muh_kodu = IfDBNull(iReader("dep_muh_kodu"), "")
                dep_sor_mer_kodu = IfDBNull(iReader("dep_sor_mer_kodu"), "")
                dep_DepoSevkUygFiyat = IfDBNull(iReader("dep_DepoSevkUygFiyat"), 0)
                dep_cadde = IfDBNull(iReader("dep_cadde"), "")
                dep_sokak = IfDBNull(iReader("dep_sokak"), "")
                dep_posta_Kodu = IfDBNull(iReader("dep_posta_Kodu"), "")
                dep_Ilce = IfDBNull(iReader("dep_Ilce"), "")
                dep_Il = IfDBNull(iReader("dep_Il"), "")
                dep_Ulke = IfDBNull(iReader("dep_Ulke"), "")
                dep_gps_enlem = IfDBNull(iReader("dep_gps_enlem"), 0)
                dep_gps_boylam = IfDBNull(iReader("dep_gps_boylam"), 0)
                dep_alani = IfDBNull(iReader("dep_alani"), 0)
                dep_rafhacmi = IfDBNull(iReader("dep_rafhacmi"), 0)
                dep_yetkili_email = IfDBNull(iReader("dep_yetkili_email"), "")
                dep_satis_alani = IfDBNull(iReader("dep_satis_alani"), 0)
                dep_sergi_alani = IfDBNull(iReader("dep_sergi_alani"), 0)
                dep_otopark_alani = IfDBNull(iReader("dep_otopark_alani"), 0)
                dep_otopark_kapasite = IfDBNull(iReader("dep_otopark_kapasite"), 0)
                dep_kasa_sayisi = IfDBNull(iReader("dep_kasa_sayisi"), 0)
                dep_kamyon_kasa_hacmi = IfDBNull(iReader("dep_kamyon_kasa_hacmi"), 0)
                dep_kamyon_istiab_haddi = IfDBNull(iReader("dep_kamyon_istiab_haddi"), 0)
                dep_dizin_adi = IfDBNull(iReader("dep_dizin_adi"), "")
                dep_tel_ulke_kodu = IfDBNull(iReader("dep_tel_ulke_kodu"), "")
                dep_tel_bolge_kodu = IfDBNull(iReader("dep_tel_bolge_kodu"), "")
                dep_tel_no1 = IfDBNull(iReader("dep_tel_no1"), "")
                dep_tel_no2 = IfDBNull(iReader("dep_tel_no2"), "")
                dep_tel_faxno = IfDBNull(iReader("dep_tel_faxno"), "")
                dep_tel_modem = IfDBNull(iReader("dep_tel_modem"), "")
                dep_envanter_harici_fl = IfDBNull(iReader("dep_envanter_harici_fl"), 0)
                ' bTransfer is read without a NULL fallback; the column is created with DEFAULT 0,
                ' and Insert_Local always supplies a value for it.
                bTransfer = iReader("bTransfer")
            End If
            iReader.Close()
            iReader.Dispose()
            .Dispose()
        End With
        Return True
    End Function

    ''' <summary>
    ''' Refreshes this instance from the server row with the same dep_RECno. Returns True after the
    ''' read, and False when the server cannot be reached or any error occurs.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim cmdTemp As New SqlCommand
        Dim aFieldList As New clsFieldList
        Dim dr As SqlDataReader
        Dim bReturn As Boolean = False
        Dim AlreayOnline As Boolean

        ' AlreayOnline records whether the connection was open before this call, so the exit paths
        ' close dbConn only when this method opened it and leave a caller's open connection alone.
        If dbConn.State <> ConnectionState.Open Then
            AlreayOnline = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            AlreayOnline = True
        End If

        ' The field list is built from the current values, but here only the column set matters
        ' for GenerateSelectQuery; the row is then filtered by the current dep_RECno.
        aFieldList = LoadFieldList()

        With cmdTemp
            .CommandText = GenerateSelectQuery(pTABLENAME, aFieldList) & "WHERE dep_RECno = " & dep_RECno
            .Connection = dbConn
            dr = .ExecuteReader
        End With

        ' Every returned row is copied into Me, so if several rows matched, the last one read
        ' would win.
        While dr.Read
            LoadFrom_SQLDataReader(dr, Me)
        End While
        dr.Close()

        Select_Online = True

Exit_Sub:

        ' The normal path and the error path both close the connection under the same condition
        ' before leaving.
        If AlreayOnline = False Then
            StopDBConn()
        End If
        Exit Function
L0:
        If AlreayOnline = False Then
            StopDBConn()
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Sends this row to the server inside the caller's transaction: it inserts when dep_RECno is 0
    ''' and updates otherwise. Returns True on success; on failure it shows the error number and
    ''' text and returns False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo L1
        Dim bAlreadyOnline As Boolean
        Dim bIsInsertStatement As Boolean
        Dim cmdTemp As New SqlCommand
        Dim iReader As SqlDataReader
        Dim sSQLQuery As String
        Dim bReturn As Boolean = False

        ' The local connection is not used below, but it must be open, or the method shows a
        ' message and returns False before touching the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyOnline = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyOnline = True
        End If

        ' Every command below runs on dbConn under trans, so the insert, the id copy and the
        ' identity read commit or roll back together with whatever else the caller puts in that
        ' transaction.
        cmdTemp.Connection = dbConn
        cmdTemp.Transaction = trans

        bIsInsertStatement = True

        ' The decision rests only on dep_RECno: 0 means the server has no copy yet.
        If dep_RECno = 0 Then
            bIsInsertStatement = True
        Else
            bIsInsertStatement = False
        End If

        If bIsInsertStatement Then
            'DEPOLAR should be inserted on online-database
            sSQLQuery = GenerateInsertQueryOnline(pTABLENAME, "dep_", LoadFieldList)
            If sSQLQuery = String.Empty Then GoTo L1

            With cmdTemp
                .CommandText = sSQLQuery
                .ExecuteNonQuery()
            End With

            ' @@IDENTITY is the last identity value created in this session, and this UPDATE
            ' inserts nothing, so it still names the row just inserted; its dep_RECid_RECno is set
            ' to the id the server assigned.
            cmdTemp.CommandText = "UPDATE DEPOLAR SET dep_RECid_RECno=dep_RECno WHERE dep_RECno=@@IDENTITY"
            cmdTemp.ExecuteNonQuery()

            ' The assigned id is read back into dep_RECno, so later calls on this instance take
            ' the update path. If the server assigned 1500, both dep_RECno here and
            ' dep_RECid_RECno on the server become 1500.
            cmdTemp.CommandText = "select @@IDENTITY as RECid"
            iReader = cmdTemp.ExecuteReader
            If iReader.Read Then
                dep_RECno = iReader("RECid")
            End If
            iReader.Close()
        Else
            'DEPOLAR should be updated on online-database
            sSQLQuery = GenerateUpdateQueryOnline(pTABLENAME, "dep_", LoadFieldList)
            If sSQLQuery = String.Empty Then GoTo L1

            With cmdTemp
                .CommandText = sSQLQuery & " WHERE dep_RECno = " & dep_RECno
                .ExecuteNonQuery()
            End With
        End If

        ' The connection is closed only if this call opened it, which also means the caller's
        ' transaction connection stays open whenever the caller opened it first.
        If bAlreadyOnline = False Then
            StopDBConn()
        End If

        Return True
' An empty generated query jumps here just as a runtime error does, so both paths close the reader
' and any connection opened here, show the error message and return False.
L1:
        bReturn = False

        If Not iReader Is Nothing Then
            iReader.Close()
        End If

        If bAlreadyOnline = False Then
            StopDBConn()
        End If

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Copies server rows into the local table. bOnlyModified False with bKaldigiYerdenDevanEt
    ''' False empties the local table first; bOnlyModified False with bKaldigiYerdenDevanEt True
    ''' resumes after the highest local dep_RECno; bOnlyModified True fetches rows whose
    ''' dep_lastup_date is at least the newest local one. Progress goes to the glb_Proses* globals,
    ''' and glb_ProsesCanceled stops the loop early.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0
        Dim bAlreadyOnline As Boolean
        Dim cmdTemp As New SqlCommand
        Dim cmdCEUpdate As New SqlCeCommand
        Dim cmdCEChecker As New SqlCeCommand
        Dim cmdLastEditDateFinder As New SqlCeCommand
        Dim IsExists As Boolean
        Dim dr As SqlDataReader
        Dim drCHK As SqlCeDataReader
        Dim drLastEditDate As SqlCeDataReader
        Dim clsTemp As clsDEPOLAR
        Dim aFieldList As New clsFieldList
        Dim bReturn As Boolean = False

        ' Same ownership rule as the other remote methods: dbConn is closed at the end only when
        ' this call had to open it.
        If dbConn.State <> ConnectionState.Open Then
            bAlreadyOnline = False

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyOnline = True
        End If

        If bOnlyModified = False Then
            'Clear local database and download all data from online-table

            With cmdCEUpdate
                .Connection = dbConnCE

                ' A full reload deletes every local row, then the loop below inserts each
                ' downloaded row; sFilter is left as the caller set it.
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM DEPOLAR"
                    .ExecuteNonQuery()
                Else
                    ' Resume mode appends a lower bound on the id. A local maximum of 230 adds
                    ' "AND dep_RECno > 230", so only rows from 231 upward are fetched; on an empty
                    ' local table MAX is NULL, the bound becomes 0 and every row is fetched.
                    .CommandText = "SELECT MAX(dep_RECno) as MAX_RECno FROM DEPOLAR WHERE 1=1 "
                    drLastEditDate = .ExecuteReader

                    If drLastEditDate.Read Then
                        sFilter = sFilter & "AND dep_RECno > " & IfDBNull(drLastEditDate("MAX_RECno"), 0)
                    End If

                    drLastEditDate.Close()
                    drLastEditDate.Dispose()
                End If

                .Dispose()
            End With
        Else
            'Get last edit datetime from local clay-file
            With cmdLastEditDateFinder
                .Connection = dbConnCE
                ' The newest local edit time is taken among the rows that already match sFilter,
                ' so a caller's filter narrows both this lookup and the download.
                .CommandText = "SELECT MAX(dep_lastup_date) as MAX_EditDate FROM DEPOLAR WHERE 1=1 " & sFilter
                drLastEditDate = .ExecuteReader

                If drLastEditDate.Read Then
                    If Not IsDBNull(drLastEditDate("MAX_EditDate")) Then
                        ' The bound uses >=, so rows stamped exactly at the newest local time are
                        ' fetched again and take the update path instead of being skipped. When
                        ' the local table is empty, MAX is NULL, no bound is added and every
                        ' matching row is fetched.
                        sFilter &= " AND dep_lastup_date>=" & SQLDateTime(drLastEditDate("MAX_EditDate")) & " "
                    End If
                End If
                drLastEditDate.Close()
                drLastEditDate.Dispose()
                .Dispose()
            End With
        End If

        With cmdTemp
            .Connection = dbConn

            ' The count uses the same filter as the row query below, so glb_ProsesMaxRecord
            ' matches the number of rows the loop can receive; both progress counters are reset
            ' before the count is read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM DEPOLAR WITH (NOLOCK) WHERE 1=1 " & sFilter
            dr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dr.Read Then
                glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
            End If
            dr.Close()

            aFieldList = LoadFieldList()
            ' Incremental mode orders by edit time and then id, while the other modes order by id
            ' alone, so a resumed download that stops early still leaves a contiguous range of ids
            ' below the next resume point.
            .CommandText = GenerateSelectQuery(pTABLENAME, aFieldList) & " WHERE 1 = 1 " & sFilter
            If bOnlyModified Then
                .CommandText &= "  ORDER BY dep_lastup_date,dep_RECno "
            Else
                .CommandText &= " ORDER BY dep_RECno "
            End If
            dr = .ExecuteReader

            While dr.Read
                glb_ProsesActiveRecord += 1

                ' Passing True skips the constructor's table check, which would otherwise run one
                ' metadata query for every downloaded row.
                clsTemp = New clsDEPOLAR(True)
                LoadFrom_SQLDataReader(dr, clsTemp)

                'If local record id not found in local databasce, it inserted
                If sFilter = "" Or (bKaldigiYerdenDevanEt And bOnlyModified = False) Then
                    clsTemp.Insert_Local()
                Else
                    'First check if is record exist local database.

                    'If local record id found in local databasce, it updated
                    'Else it inserted firstly
                    IsExists = True
                    cmdCEChecker = New SqlCeCommand
                    cmdCEChecker.Connection = dbConnCE
                    cmdCEChecker.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_RECno=" & Trim(clsTemp.dep_RECno)
                    drCHK = cmdCEChecker.ExecuteReader
                    If drCHK.Read Then
                        IsExists = False
                    End If
                    drCHK.Close()
                    drCHK.Dispose()
                    cmdCEChecker.Dispose()

                    If IsExists = True Then
                        clsTemp.Insert_Local()
                    Else
                        clsTemp.Update_Local()
                    End If
                End If

                ' DoEvents lets the UI repaint and handle a cancel request between rows; after a
                ' cancel the loop stops, the rows already stored remain, and the method still
                ' returns True.
                Application.DoEvents()
                If glb_ProsesCanceled Then
                    Exit While
                End If
            End While
            dr.Close()

        End With

        ' bReturn is set only after the reader closes, so an error anywhere in the download leaves
        ' it False for the L0 path.
        bReturn = True

        If bAlreadyOnline = False Then
            StopDBConn()
        End If

        Return (bReturn)

' Closes whichever readers were opened before the failure and the connection this call opened,
' then returns bReturn, which is still False.
L0:

        If Not IsNothing(drLastEditDate) Then
            drLastEditDate.Close()
        End If

        If Not IsNothing(drCHK) Then
            drCHK.Close()
        End If

        If Not IsNothing(dr) Then
            dr.Close()
        End If

        If bAlreadyOnline = False Then
            StopDBConn()
        End If
        Return (bReturn)
    End Function

    ''' <summary>
    ''' Drops the local DEPOLAR table if it exists; it does nothing when the local connection is
    ''' closed. Errors raise to the caller.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExist As Boolean
        Dim cmdTemp As New SqlCeCommand
        Dim iReader As SqlCeDataReader

        bTableExist = False

        With cmdTemp
            .Connection = dbConnCE
            ' The existence check runs before the DROP because dropping a missing table would
            ' raise an error.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            iReader = .ExecuteReader
            If iReader.Read Then
                bTableExist = True
            End If
            iReader.Close()
            iReader.Dispose()
            .Dispose()
        End With

        If bTableExist = True Then
            cmdTemp = New SqlCeCommand
            With cmdTemp
                .Connection = dbConnCE
                .CommandText = "DROP TABLE " & pTABLENAME
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' With bNoControl True the object is only a field container. Otherwise, when the local
    ''' connection is open, it checks that the table exists, optionally downloads the system
    ''' objects, and creates the table when it is missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If

        ' When the local connection is closed, the table check is skipped silently and the object
        ' is still created.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExist As Boolean
        Dim cmdTemp As New SqlCeCommand
        Dim iReader As SqlCeDataReader

        bTableExist = False

        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            iReader = .ExecuteReader
            If iReader.Read Then
                bTableExist = True
            End If
            iReader.Close()
            iReader.Dispose()
            .Dispose()
        End With

        ' This call comes after the existence check but before CreateTable_Local, so whatever it
        ' changes on the local connection is in place when CreateTable_Local runs its metadata
        ' queries.
        If bDownloadSysObjects Then
            DownloadSysObjects()
        End If

        ' An existing table is left as it is; no column comparison or migration happens here.
        If bTableExist = False Then
            CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo L0
        Dim sReturn As String = ""

        If dep_RECno = 0 Then
            ' The column list leaves out dep_RECno so the server assigns it. The creator and last
            ' editor are both written as glb_User_no rather than the field values, and the edit
            ' time is the server's GETDATE(). Strings and doubles are escaped the same way as in
            ' Update_Local.
            UploadToServerQuery = "INSERT INTO DEPOLAR (dep_RECid_DBCno,dep_RECid_RECno,dep_SpecRECno,dep_iptal,dep_fileid,dep_hidden,dep_kilitli, " & _
            "dep_degisti,dep_checksum,dep_create_user,dep_create_date,dep_lastup_user,dep_lastup_date,dep_special1, " & _
            "dep_special2,dep_special3,dep_no,dep_adi,dep_grup_no,dep_tipi,dep_DepoSevkOtoFiyat, " & _
            "dep_hareket_tipi,dep_firmano,dep_subeno,dep_muh_kodu,dep_sor_mer_kodu,dep_DepoSevkUygFiyat,dep_cadde, " & _
            "dep_sokak,dep_posta_Kodu,dep_Ilce,dep_Il,dep_Ulke,dep_gps_enlem,dep_gps_boylam, " & _
            "dep_alani,dep_rafhacmi,dep_yetkili_email,dep_satis_alani,dep_sergi_alani,dep_otopark_alani,dep_otopark_kapasite, " & _
            "dep_kasa_sayisi,dep_kamyon_kasa_hacmi,dep_kamyon_istiab_haddi,dep_dizin_adi,dep_tel_ulke_kodu,dep_tel_bolge_kodu,dep_tel_no1, " & _
            "dep_tel_no2,dep_tel_faxno,dep_tel_modem,dep_envanter_harici_fl) VALUES (" & _
            dep_RECid_DBCno & "," & _
            dep_RECid_RECno & "," & _
            dep_SpecRECno & "," & _
            dep_iptal & "," & _
            dep_fileid & "," & _
            dep_hidden & "," & _
            dep_kilitli & "," & _
            dep_degisti & "," & _
            dep_checksum & "," & _
             glb_User_no & ", " & _
            SQLDateTime(dep_create_date) & "," & _
            glb_User_no & ",GETDATE(),'" & _
            Replace(Trim(dep_special1), "'", " ") & "','" & _
            Replace(Trim(dep_special2), "'", " ") & "','" & _
            Replace(Trim(dep_special3), "'", " ") & "'," & _
            dep_no & ",'" & _
            Replace(Trim(dep_adi), "'", " ") & "'," & _
            dep_grup_no & "," & _
            dep_tipi & ", " & _
            dep_DepoSevkOtoFiyat & "," & _
            dep_hareket_tipi & "," & _
            dep_firmano & "," & _
            dep_subeno & ",'" & _
            Replace(Trim(dep_muh_kodu), "'", " ") & "','" & _
            Replace(Trim(dep_sor_mer_kodu), "'", " ") & "'," & _
            dep_DepoSevkUygFiyat & ",'" & _
            Replace(Trim(dep_cadde), "'", " ") & "','" & _
            Replace(Trim(dep_sokak), "'", " ") & "','" & _
            Replace(Trim(dep_posta_Kodu), "'", " ") & "', '" & _
            Replace(Trim(dep_Ilce), "'", " ") & "','" & _
            Replace(Trim(dep_Il), "'", " ") & "','" & _
            Replace(Trim(dep_Ulke), "'", " ") & "'," & _
            CommaToPoint(dep_gps_enlem) & "," & _
            CommaToPoint(dep_gps_boylam) & "," & _
            CommaToPoint(dep_alani) & "," & _
            CommaToPoint(dep_rafhacmi) & ",'" & _
            Replace(Trim(dep_yetkili_email), "'", " ") & "'," & _
            CommaToPoint(dep_satis_alani) & "," & _
            CommaToPoint(dep_sergi_alani) & ", " & _
            CommaToPoint(dep_otopark_alani) & "," & _
            dep_otopark_kapasite & "," & _
            dep_kasa_sayisi & "," & _
            CommaToPoint(dep_kamyon_kasa_hacmi) & "," & _
            CommaToPoint(dep_kamyon_istiab_haddi) & ",'" & _
            Replace(Trim(dep_dizin_adi), "'", " ") & "','" & _
            Replace(Trim(dep_tel_ulke_kodu), "'", " ") & "','" & _
            Replace(Trim(dep_tel_bolge_kodu), "'", " ") & "','" & _
            Replace(Trim(dep_tel_no1), "'", " ") & "','" & _
            Replace(Trim(dep_tel_no2), "'", " ") & "', '" & _
            Replace(Trim(dep_tel_faxno), "'", " ") & "','" & _
            Replace(Trim(dep_tel_modem), "'", " ") & "'," & _
            dep_envanter_harici_fl & " )" & vbNewLine

            ' As in UploadToServer, @@IDENTITY still holds the id from the INSERT because this
            ' UPDATE creates no row, so the new row's dep_RECid_RECno is set to its own id.
            UploadToServerQuery = UploadToServerQuery & "UPDATE DEPOLAR SET dep_RECid_RECno=dep_RECno WHERE dep_RECno=@@IDENTITY" & vbNewLine
            ' Hands the new id to the surrounding batch through @dep_RECno, which this text
            ' assumes is already declared.
            UploadToServerQuery = UploadToServerQuery & "SELECT @dep_RECno=@@IDENTITY" & vbNewLine

        Else
            ' The UPDATE leaves dep_create_date out, so the server keeps the original creation
            ' time, while dep_lastup_date is set to GETDATE() on the server rather than taken from
            ' the field.
            UploadToServerQuery = "UPDATE DEPOLAR SET " & _
                "dep_RECid_DBCno = " & dep_RECid_DBCno & "," & _
                "dep_RECid_RECno = " & dep_RECid_RECno & "," & _
                "dep_SpecRECno = " & dep_SpecRECno & "," & _
                "dep_iptal = " & dep_iptal & "," & _
                "dep_fileid = " & dep_fileid & "," & _
                "dep_hidden = " & dep_hidden & "," & _
                "dep_kilitli = " & dep_kilitli & "," & _
                "dep_degisti = " & dep_degisti & "," & _
                "dep_checksum = " & dep_checksum & "," & _
                "dep_create_user = " & dep_create_user & "," & _
                "dep_lastup_user = " & dep_lastup_user & "," & _
                "dep_lastup_date = " & "GETDATE(),dep_special1 = '" & Replace(Trim(dep_special1), "'", " ") & "'," & _
                "dep_special2 = '" & Replace(Trim(dep_special2), "'", " ") & "'," & _
                "dep_special3 = '" & Replace(Trim(dep_special3), "'", " ") & "'," & _
                "dep_no = " & dep_no & "," & _
                "dep_adi = '" & Replace(Trim(dep_adi), "'", " ") & "'," & _
                "dep_grup_no = " & dep_grup_no & "," & _
                "dep_tipi = " & dep_tipi & "," & _
                "dep_DepoSevkOtoFiyat = " & dep_DepoSevkOtoFiyat & "," & _
                "dep_hareket_tipi = " & dep_hareket_tipi & "," & _
                "dep_firmano = " & dep_firmano & "," & _
                "dep_subeno = " & dep_subeno & "," & _
                "dep_muh_kodu = '" & Replace(Trim(dep_muh_kodu), "'", " ") & "'," & _
                "dep_sor_mer_kodu = '" & Replace(Trim(dep_sor_mer_kodu), "'", " ") & "'," & _
                "dep_DepoSevkUygFiyat = " & dep_DepoSevkUygFiyat & "," & _
                "dep_cadde = '" & Replace(Trim(dep_cadde), "'", " ") & "'," & _
                "dep_sokak = '" & Replace(Trim(dep_sokak), "'", " ") & "'," & _
                "dep_posta_Kodu = '" & Replace(Trim(dep_posta_Kodu), "'", " ") & "'," & _
                "dep_Ilce = '" & Replace(Trim(dep_Ilce), "'", " ") & "'," & _
                "dep_Il = '" & Replace(Trim(dep_Il), "'", " ") & "'," & _
                "dep_Ulke = '" & Replace(Trim(dep_Ulke), "'", " ") & "'," & _
                "dep_gps_enlem = " & CommaToPoint(dep_gps_enlem) & "," & _
                "dep_gps_boylam = " & CommaToPoint(dep_gps_boylam) & "," & _
                "dep_alani = " & CommaToPoint(dep_alani) & "," & _
                "dep_rafhacmi = " & CommaToPoint(dep_rafhacmi) & "," & _
                "dep_yetkili_email = '" & Replace(Trim(dep_yetkili_email), "'", " ") & "'," & _
                "dep_satis_alani = " & CommaToPoint(dep_satis_alani) & "," & _
                "dep_sergi_alani = " & CommaToPoint(dep_sergi_alani) & "," & _
                "dep_otopark_alani = " & CommaToPoint(dep_otopark_alani) & "," & _
                "dep_otopark_kapasite = " & dep_otopark_kapasite & "," & _
                "dep_kasa_sayisi = " & dep_kasa_sayisi & "," & _
                "dep_kamyon_kasa_hacmi = " & CommaToPoint(dep_kamyon_kasa_hacmi) & "," & _
                "dep_kamyon_istiab_haddi = " & CommaToPoint(dep_kamyon_istiab_haddi) & "," & _
                "dep_dizin_adi = '" & Replace(Trim(dep_dizin_adi), "'", " ") & "'," & _
                "dep_tel_ulke_kodu = '" & Replace(Trim(dep_tel_ulke_kodu), "'", " ") & "'," & _
                "dep_tel_bolge_kodu = '" & Replace(Trim(dep_tel_bolge_kodu), "'", " ") & "'," & _
                "dep_tel_no1 = '" & Replace(Trim(dep_tel_no1), "'", " ") & "'," & _
                "dep_tel_no2 = '" & Replace(Trim(dep_tel_no2), "'", " ") & "'," & _
                "dep_tel_faxno = '" & Replace(Trim(dep_tel_faxno), "'", " ") & "'," & _
                "dep_tel_modem = '" & Replace(Trim(dep_tel_modem), "'", " ") & "'," & _
                "dep_envanter_harici_fl = " & dep_envanter_harici_fl & " WHERE dep_RECno = " & dep_RECno
            ' The update branch also sets @dep_RECno, using the current id, so the batch ends with
            ' the variable filled whichever branch was taken.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @dep_RECno=" & dep_RECno & vbNewLine
        End If
        Exit Function
' On any runtime error the message shows the error number and text, and the caller receives an
' empty string.
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return sReturn
    End Function

    ''' <summary>
    ''' Passes this class's table name to DownloadSysObjs; the constructor calls it before creating
    ''' a missing table when bDownloadSysObjects is True.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Column list for the server-side generators (GenerateSelectQuery, GenerateInsertQueryOnline,
    ''' GenerateUpdateQueryOnline). It holds the current values, passes False and 0 in the last two
    ''' arguments, and leaves out bTransfer, so server statements never name the local-only column.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim aFieldList As New clsFieldList

        With aFieldList
            .Add(New clsFieldL("dep_RECno", "int", dep_RECno, 0, False, 0))
            .Add(New clsFieldL("dep_RECid_DBCno", "int", dep_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("dep_RECid_RECno", "int", dep_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("dep_SpecRECno", "int", dep_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("dep_iptal", "int", dep_iptal, 0, False, 0))
            .Add(New clsFieldL("dep_fileid", "int", dep_fileid, 0, False, 0))
            .Add(New clsFieldL("dep_hidden", "int", dep_hidden, 0, False, 0))
            .Add(New clsFieldL("dep_kilitli", "int", dep_kilitli, 0, False, 0))
            .Add(New clsFieldL("dep_degisti", "int", dep_degisti, 0, False, 0))
            .Add(New clsFieldL("dep_checksum", "int", dep_checksum, 0, False, 0))
            .Add(New clsFieldL("dep_create_user", "int", dep_create_user, 0, False, 0))
            .Add(New clsFieldL("dep_create_date", "datetime", dep_create_date, 0, False, 0))
            .Add(New clsFieldL("dep_lastup_user", "int", dep_lastup_user, 0, False, 0))
            .Add(New clsFieldL("dep_lastup_date", "datetime", dep_lastup_date, 0, False, 0))
            .Add(New clsFieldL("dep_special1", "nvarchar", dep_special1, "", False, 0))
            .Add(New clsFieldL("dep_special2", "nvarchar", dep_special2, "", False, 0))
            .Add(New clsFieldL("dep_special3", "nvarchar", dep_special3, "", False, 0))
            .Add(New clsFieldL("dep_no", "int", dep_no, 0, False, 0))
            .Add(New clsFieldL("dep_adi", "nvarchar", dep_adi, "", False, 0))
            .Add(New clsFieldL("dep_grup_no", "int", dep_grup_no, 0, False, 0))
            .Add(New clsFieldL("dep_tipi", "int", dep_tipi, 0, False, 0))
            .Add(New clsFieldL("dep_DepoSevkOtoFiyat", "int", dep_DepoSevkOtoFiyat, 0, False, 0))
            .Add(New clsFieldL("dep_hareket_tipi", "int", dep_hareket_tipi, 0, False, 0))
            .Add(New clsFieldL("dep_firmano", "int", dep_firmano, 0, False, 0))
            .Add(New clsFieldL("dep_subeno", "int", dep_subeno, 0, False, 0))
            .Add(New clsFieldL("dep_muh_kodu", "nvarchar", dep_muh_kodu, "", False, 0))
            .Add(New clsFieldL("dep_sor_mer_kodu", "nvarchar", dep_sor_mer_kodu, "", False, 0))
            .Add(New clsFieldL("dep_DepoSevkUygFiyat", "int", dep_DepoSevkUygFiyat, 0, False, 0))
            .Add(New clsFieldL("dep_cadde", "nvarchar", dep_cadde, "", False, 0))
            .Add(New clsFieldL("dep_sokak", "nvarchar", dep_sokak, "", False, 0))
            .Add(New clsFieldL("dep_posta_Kodu", "nvarchar", dep_posta_Kodu, "", False, 0))
            .Add(New clsFieldL("dep_Ilce", "nvarchar", dep_Ilce, "", False, 0))
            .Add(New clsFieldL("dep_Il", "nvarchar", dep_Il, "", False, 0))
            .Add(New clsFieldL("dep_Ulke", "nvarchar", dep_Ulke, "", False, 0))
            .Add(New clsFieldL("dep_gps_enlem", "float", dep_gps_enlem, 0, False, 0))
            .Add(New clsFieldL("dep_gps_boylam", "float", dep_gps_boylam, 0, False, 0))
            .Add(New clsFieldL("dep_alani", "float", dep_alani, 0, False, 0))
            .Add(New clsFieldL("dep_rafhacmi", "float", dep_rafhacmi, 0, False, 0))
            .Add(New clsFieldL("dep_yetkili_email", "nvarchar", dep_yetkili_email, "", False, 0))
            .Add(New clsFieldL("dep_satis_alani", "float", dep_satis_alani, 0, False, 0))
            .Add(New clsFieldL("dep_sergi_alani", "float", dep_sergi_alani, 0, False, 0))
            .Add(New clsFieldL("dep_otopark_alani", "float", dep_otopark_alani, 0, False, 0))
            .Add(New clsFieldL("dep_otopark_kapasite", "int", dep_otopark_kapasite, 0, False, 0))
            .Add(New clsFieldL("dep_kasa_sayisi", "int", dep_kasa_sayisi, 0, False, 0))
            .Add(New clsFieldL("dep_kamyon_kasa_hacmi", "float", dep_kamyon_kasa_hacmi, 0, False, 0))
            .Add(New clsFieldL("dep_kamyon_istiab_haddi", "float", dep_kamyon_istiab_haddi, 0, False, 0))
            .Add(New clsFieldL("dep_dizin_adi", "nvarchar", dep_dizin_adi, "", False, 0))
            .Add(New clsFieldL("dep_tel_ulke_kodu", "nvarchar", dep_tel_ulke_kodu, "", False, 0))
            .Add(New clsFieldL("dep_tel_bolge_kodu", "nvarchar", dep_tel_bolge_kodu, "", False, 0))
            .Add(New clsFieldL("dep_tel_no1", "nvarchar", dep_tel_no1, "", False, 0))
            .Add(New clsFieldL("dep_tel_no2", "nvarchar", dep_tel_no2, "", False, 0))
            .Add(New clsFieldL("dep_tel_faxno", "nvarchar", dep_tel_faxno, "", False, 0))
            .Add(New clsFieldL("dep_tel_modem", "nvarchar", dep_tel_modem, "", False, 0))
            .Add(New clsFieldL("dep_envanter_harici_fl", "int", dep_envanter_harici_fl, 0, False, 0))
        End With
        Return aFieldList
    End Function

    ''' <summary>
    ''' Column definitions passed to AddColumnsFromDefaultFieldList when the table is created.
    ''' Unlike LoadFieldList it passes True and a per-column number in the last two arguments (50
    ''' for dep_adi, 10 for dep_muh_kodu), and nvarchar defaults are given as the SQL literal "''".
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim aFieldList As New clsFieldList

        With aFieldList
            .Add(New clsFieldL("dep_RECno", "int", dep_RECno, 0, True, 4))
            .Add(New clsFieldL("dep_RECid_DBCno", "int", dep_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("dep_RECid_RECno", "int", dep_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("dep_SpecRECno", "int", dep_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("dep_iptal", "int", dep_iptal, 0, True, 2))
            .Add(New clsFieldL("dep_fileid", "int", dep_fileid, 0, True, 2))
            .Add(New clsFieldL("dep_hidden", "int", dep_hidden, 0, True, 2))
            .Add(New clsFieldL("dep_kilitli", "int", dep_kilitli, 0, True, 2))
            .Add(New clsFieldL("dep_degisti", "int", dep_degisti, 0, True, 2))
            .Add(New clsFieldL("dep_checksum", "int", dep_checksum, 0, True, 4))
            .Add(New clsFieldL("dep_create_user", "int", dep_create_user, 0, True, 2))
            .Add(New clsFieldL("dep_create_date", "datetime", dep_create_date, 0, True, 16))
            .Add(New clsFieldL("dep_lastup_user", "int", dep_lastup_user, 0, True, 2))
            .Add(New clsFieldL("dep_lastup_date", "datetime", dep_lastup_date, 0, True, 16))
            .Add(New clsFieldL("dep_special1", "nvarchar", dep_special1, "''", True, 4))
            .Add(New clsFieldL("dep_special2", "nvarchar", dep_special2, "''", True, 4))
            .Add(New clsFieldL("dep_special3", "nvarchar", dep_special3, "''", True, 4))
            .Add(New clsFieldL("dep_no", "int", dep_no, 0, True, 4))
            .Add(New clsFieldL("dep_adi", "nvarchar", dep_adi, "''", True, 50))
            .Add(New clsFieldL("dep_grup_no", "int", dep_grup_no, 0, True, 4))
            .Add(New clsFieldL("dep_tipi", "int", dep_tipi, 0, True, 1))
            .Add(New clsFieldL("dep_DepoSevkOtoFiyat", "int", dep_DepoSevkOtoFiyat, 0, True, 1))
            .Add(New clsFieldL("dep_hareket_tipi", "int", dep_hareket_tipi, 0, True, 1))
            .Add(New clsFieldL("dep_firmano", "int", dep_firmano, 0, True, 4))
            .Add(New clsFieldL("dep_subeno", "int", dep_subeno, 0, True, 4))
            .Add(New clsFieldL("dep_muh_kodu", "nvarchar", dep_muh_kodu, "''", True, 10))
            .Add(New clsFieldL("dep_sor_mer_kodu", "nvarchar", dep_sor_mer_kodu, "''", True, 25))
            .Add(New clsFieldL("dep_DepoSevkUygFiyat", "int", dep_DepoSevkUygFiyat, 0, True, 4))
            .Add(New clsFieldL("dep_cadde", "nvarchar", dep_cadde, "''", True, 50))
            .Add(New clsFieldL("dep_sokak", "nvarchar", dep_sokak, "''", True, 50))
            .Add(New clsFieldL("dep_posta_Kodu", "nvarchar", dep_posta_Kodu, "''", True, 8))
            .Add(New clsFieldL("dep_Ilce", "nvarchar", dep_Ilce, "''", True, 15))
            .Add(New clsFieldL("dep_Il", "nvarchar", dep_Il, "''", True, 15))
            .Add(New clsFieldL("dep_Ulke", "nvarchar", dep_Ulke, "''", True, 15))
            .Add(New clsFieldL("dep_gps_enlem", "float", dep_gps_enlem, 0, True, 8))
            .Add(New clsFieldL("dep_gps_boylam", "float", dep_gps_boylam, 0, True, 8))
            .Add(New clsFieldL("dep_alani", "float", dep_alani, 0, True, 8))
            .Add(New clsFieldL("dep_rafhacmi", "float", dep_rafhacmi, 0, True, 8))
            .Add(New clsFieldL("dep_yetkili_email", "nvarchar", dep_yetkili_email, "''", True, 50))
            .Add(New clsFieldL("dep_satis_alani", "float", dep_satis_alani, 0, True, 8))
            .Add(New clsFieldL("dep_sergi_alani", "float", dep_sergi_alani, 0, True, 8))
            .Add(New clsFieldL("dep_otopark_alani", "float", dep_otopark_alani, 0, True, 8))
            .Add(New clsFieldL("dep_otopark_kapasite", "int", dep_otopark_kapasite, 0, True, 4))
            .Add(New clsFieldL("dep_kasa_sayisi", "int", dep_kasa_sayisi, 0, True, 4))
            .Add(New clsFieldL("dep_kamyon_kasa_hacmi", "float", dep_kamyon_kasa_hacmi, 0, True, 8))
            .Add(New clsFieldL("dep_kamyon_istiab_haddi", "float", dep_kamyon_istiab_haddi, 0, True, 8))
            .Add(New clsFieldL("dep_dizin_adi", "nvarchar", dep_dizin_adi, "''", True, 50))
            .Add(New clsFieldL("dep_tel_ulke_kodu", "nvarchar", dep_tel_ulke_kodu, "''", True, 5))
            .Add(New clsFieldL("dep_tel_bolge_kodu", "nvarchar", dep_tel_bolge_kodu, "''", True, 5))
            .Add(New clsFieldL("dep_tel_no1", "nvarchar", dep_tel_no1, "''", True, 10))
            .Add(New clsFieldL("dep_tel_no2", "nvarchar", dep_tel_no2, "''", True, 10))
            .Add(New clsFieldL("dep_tel_faxno", "nvarchar", dep_tel_faxno, "''", True, 10))
            .Add(New clsFieldL("dep_tel_modem", "nvarchar", dep_tel_modem, "''", True, 10))
            .Add(New clsFieldL("dep_envanter_harici_fl", "int", dep_envanter_harici_fl, 0, True, 2))

        End With

        Return aFieldList
    End Function

    ''' <summary>
    ''' Copies one server reader row into cDEPOLAR, putting 0, "" or 1900-01-01 in place of NULL.
    ''' bTransfer is not touched, so instances built for a download keep 0 there.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cDEPOLAR As clsDEPOLAR)
        ' Resume Next means a missing column or a failed conversion leaves that one field at its
        ' previous value and the copy continues; the caller is never told that a field was
        ' skipped.
        On Error Resume Next
        With cDEPOLAR
            .dep_RECno = IfDBNull(dr("dep_RECno"), 0)
            .dep_RECid_DBCno = IfDBNull(dr("dep_RECid_DBCno"), 0)
            .dep_RECid_RECno = IfDBNull(dr("dep_RECid_RECno"), 0)
            .dep_SpecRECno = IfDBNull(dr("dep_SpecRECno"), 0)
            .dep_iptal = IfDBNull(dr("dep_iptal"), 0)
            .dep_fileid = IfDBNull(dr("dep_fileid"), 0)
            .dep_hidden = IfDBNull(dr("dep_hidden"), 0)
            .dep_kilitli = IfDBNull(dr("dep_kilitli"), 0)
            .dep_degisti = IfDBNull(dr("dep_degisti"), 0)
            .dep_checksum = IfDBNull(dr("dep_checksum"), 0)
            .dep_create_user = IfDBNull(dr("dep_create_user"), 0)
            .dep_create_date = IfDBNull(dr("dep_create_date"), DateSerial(1900, 1, 1))
            .dep_lastup_user = IfDBNull(dr("dep_lastup_user"), 0)
            .dep_lastup_date = IfDBNull(dr("dep_lastup_date"), DateSerial(1900, 1, 1))
            .dep_special1 = IfDBNull(dr("dep_special1"), "")
            .dep_special2 = IfDBNull(dr("dep_special2"), "")
            .dep_special3 = IfDBNull(dr("dep_special3"), "")
            .dep_no = IfDBNull(dr("dep_no"), 0)
            .dep_adi = IfDBNull(dr("dep_adi"), "")
            .dep_grup_no = IfDBNull(dr("dep_grup_no"), 0)
            .dep_tipi = IfDBNull(dr("dep_tipi"), 0)
            .dep_DepoSevkOtoFiyat = IfDBNull(dr("dep_DepoSevkOtoFiyat"), 0)
            .dep_hareket_tipi = IfDBNull(dr("dep_hareket_tipi"), 0)
            .dep_firmano = IfDBNull(dr("dep_firmano"), 0)
            .dep_subeno = IfDBNull(dr("dep_subeno"), 0)
            .dep_muh_kodu = IfDBNull(dr("dep_muh_kodu"), "")
            .dep_sor_mer_kodu = IfDBNull(dr("dep_sor_mer_kodu"), "")
            .dep_DepoSevkUygFiyat = IfDBNull(dr("dep_DepoSevkUygFiyat"), 0)
            .dep_cadde = IfDBNull(dr("dep_cadde"), "")
            .dep_sokak = IfDBNull(dr("dep_sokak"), "")
            .dep_posta_Kodu = IfDBNull(dr("dep_posta_Kodu"), "")
            .dep_Ilce = IfDBNull(dr("dep_Ilce"), "")
            .dep_Il = IfDBNull(dr("dep_Il"), "")
            .dep_Ulke = IfDBNull(dr("dep_Ulke"), "")
            .dep_gps_enlem = IfDBNull(dr("dep_gps_enlem"), 0)
            .dep_gps_boylam = IfDBNull(dr("dep_gps_boylam"), 0)
            .dep_alani = IfDBNull(dr("dep_alani"), 0)
            .dep_rafhacmi = IfDBNull(dr("dep_rafhacmi"), 0)
            .dep_yetkili_email = IfDBNull(dr("dep_yetkili_email"), "")
            .dep_satis_alani = IfDBNull(dr("dep_satis_alani"), 0)
            .dep_sergi_alani = IfDBNull(dr("dep_sergi_alani"), 0)
            .dep_otopark_alani = IfDBNull(dr("dep_otopark_alani"), 0)
            .dep_otopark_kapasite = IfDBNull(dr("dep_otopark_kapasite"), 0)
            .dep_kasa_sayisi = IfDBNull(dr("dep_kasa_sayisi"), 0)
            .dep_kamyon_kasa_hacmi = IfDBNull(dr("dep_kamyon_kasa_hacmi"), 0)
            .dep_kamyon_istiab_haddi = IfDBNull(dr("dep_kamyon_istiab_haddi"), 0)
            .dep_dizin_adi = IfDBNull(dr("dep_dizin_adi"), "")
            .dep_tel_ulke_kodu = IfDBNull(dr("dep_tel_ulke_kodu"), "")
            .dep_tel_bolge_kodu = IfDBNull(dr("dep_tel_bolge_kodu"), "")
            .dep_tel_no1 = IfDBNull(dr("dep_tel_no1"), "")
            .dep_tel_no2 = IfDBNull(dr("dep_tel_no2"), "")
            .dep_tel_faxno = IfDBNull(dr("dep_tel_faxno"), "")
            .dep_tel_modem = IfDBNull(dr("dep_tel_modem"), "")
            .dep_envanter_harici_fl = IfDBNull(dr("dep_envanter_harici_fl"), 0)
        End With
    End Sub
End Class
