Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' Holds one PARTILOT row as public fields and moves it between a local SQL Server CE database
''' (dbConnCE) and a remote SQL Server (dbConn). The constructor makes sure the local table exists,
''' building it from catalog rows when it is missing. Insert_Local, Update_Local, Select_Local and
''' Delete_Local work on the local copy, keyed by pl_RECno. Download_All_FromServer reads server
''' rows through LoadFrom_SQLDataReader into fresh instances, and each instance writes itself to the
''' local table. UploadToServer and UploadToServerQuery push the current fields to the server, while
''' LoadFieldList and DefaultFieldList describe the same columns for the shared query builders.
''' </summary>
Public Class clsPARTILOT
 Implements System.IDisposable

	Public pl_RECno As Long = 0
	Public pl_RECid_DBCno As Integer = 0
	''' <summary>
	''' After a server insert, both upload paths copy the new pl_RECno into this column on the
	''' server row, so a freshly uploaded row ends with both values equal.
	''' </summary>
	Public pl_RECid_RECno As Long = 0
	Public pl_SpecRECno As Long = 0
	Public pl_iptal As Long = 0
	Public pl_fileid As Integer = 0
	Public pl_hidden As Long = 0
	Public pl_kilitli As Long = 0
	Public pl_degisti As Long = 0
	Public pl_checksum As Long = 0
	Public pl_create_user As Integer = 0
	''' <summary>
	''' Date fields start at 1 January 1900, the same value Select_Local and LoadFrom_SQLDataReader
	''' use when a column is NULL. Dispose instead sets them to Nothing, which for a Date means 1
	''' January of year 1.
	''' </summary>
	Public pl_create_date As Date = DateSerial(1900, 1, 1)
	Public pl_lastup_user As Integer = 0
	Public pl_lastup_date As Date = DateSerial(1900, 1, 1)
    Public pl_ozelkod1 As String = ""
    Public pl_ozelkod2 As String = ""
    Public pl_ozelkod3 As String = ""
    Public pl_partikodu As String = ""
    Public pl_lotno As Long = 0
    Public pl_stokkodu As String = ""
    Public pl_aciklama As String = ""
    Public pl_olckalkdeg_deg1 As Double = 0
    Public pl_olckalkdeg_deg2 As Double = 0
    Public pl_olckalkdeg_deg3 As Double = 0
    Public pl_olckalkdeg_deg4 As Double = 0
    Public pl_olckalkdeg_deg5 As Double = 0
    Public pl_olckalkdeg_deg6 As Double = 0
    Public pl_olckalkdeg_deg7 As Double = 0
    Public pl_olckalkdeg_deg8 As Double = 0
    Public pl_olckalkdeg_deg9 As Double = 0
    Public pl_olckalkdeg_deg10 As Double = 0
    Public pl_son_kullanim_tar As Date = DateSerial(1900, 1, 1)
    Public pl_DaraliKilo As Double = 0
    Public pl_SafiKilo As Double = 0
    Public pl_En As Double = 0
    Public pl_Boy As Double = 0
    Public pl_Yukseklik As Double = 0
    Public pl_OzgulAgirlik As Double = 0
    Public pl_kod1 As String = ""
    Public pl_kod2 As String = ""
    Public pl_kod3 As String = ""
    Public pl_kod4 As String = ""
    Public pl_kod5 As String = ""
    Public pl_kod6 As String = ""
    Public pl_kod7 As String = ""
    Public pl_kod8 As String = ""
    Public pl_kod9 As String = ""
    Public pl_kod10 As String = ""
    ''' <summary>
    ''' Written by Insert_Local and Update_Local and read by Select_Local, but absent from
    ''' LoadFieldList, LoadFrom_SQLDataReader and UploadToServerQuery. It therefore never travels to
    ''' or from the server, and it starts at 0 on a new instance.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Set to PARTILOT in the constructor and passed to the generic query builders. Several local
    ''' statements name the table directly, so the two must stay equal.
    ''' </summary>
    Private pTABLENAME As String
    ''' <summary>
    ''' SQL fragment appended after WHERE 1=1 in Download_All_FromServer, so when it is not empty it
    ''' must begin with AND. That method appends to it and never clears it, so a second call on the
    ''' same instance keeps the earlier condition as well.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Resets every field to zero or vbNullString without touching any connection. pTABLENAME keeps
    ''' its value, so the instance can still run queries afterwards.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
 
        pl_RECno = 0
        pl_RECid_DBCno = 0
        pl_RECid_RECno = 0
        pl_SpecRECno = 0
        pl_iptal = 0
        pl_fileid = 0
        pl_hidden = 0
        pl_kilitli = 0
        pl_degisti = 0
        pl_checksum = 0
        pl_create_user = 0
        pl_create_date = Nothing
        pl_lastup_user = 0
        pl_lastup_date = Nothing
        pl_ozelkod1 = vbNullString
        pl_ozelkod2 = vbNullString
        pl_ozelkod3 = vbNullString
        pl_partikodu = vbNullString
        pl_lotno = 0
        pl_stokkodu = vbNullString
        pl_aciklama = vbNullString
        pl_olckalkdeg_deg1 = 0
        pl_olckalkdeg_deg2 = 0
        pl_olckalkdeg_deg3 = 0
        pl_olckalkdeg_deg4 = 0
        pl_olckalkdeg_deg5 = 0
        pl_olckalkdeg_deg6 = 0
        pl_olckalkdeg_deg7 = 0
        pl_olckalkdeg_deg8 = 0
        pl_olckalkdeg_deg9 = 0
        pl_olckalkdeg_deg10 = 0
        pl_son_kullanim_tar = Nothing
        pl_DaraliKilo = 0
        pl_SafiKilo = 0
        pl_En = 0
        pl_Boy = 0
        pl_Yukseklik = 0
        pl_OzgulAgirlik = 0
        pl_kod1 = vbNullString
        pl_kod2 = vbNullString
        pl_kod3 = vbNullString
        pl_kod4 = vbNullString
        pl_kod5 = vbNullString
        pl_kod6 = vbNullString
        pl_kod7 = vbNullString
        pl_kod8 = vbNullString
        pl_kod9 = vbNullString
        pl_kod10 = vbNullString
        bTransfer = 0
        sFilter = vbNullString
    End Sub

    ''' <summary>
    ''' Builds the local table from the column rows that the local sysobjectsce and syscolumnsce
    ''' tables hold for pTABLENAME. It then hands those rows and DefaultFieldList to
    ''' AddColumnsFromDefaultFieldList. Returns True once both steps finish; on any error it returns
    ''' False, closing the reader if one was opened.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo HATALI
        Dim colDefaultFields As New ArrayList
        Dim cmdTemp As New SqlCeCommand
        Dim sysColumn As clsSyscolumns
        Dim i As Integer
        Dim lTableId As Long

        Dim dr As SqlCeDataReader

        With cmdTemp
            '/ Insert filtresine göre tablo kolonlarını al
            .Connection = dbConnCE
            ' If no catalog row matches, ExecuteScalar returns Nothing and CLng turns it into 0.
            ' The column query below then looks for id 0, and the table is created with only MID
            ' and bTransfer.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            lTableId = CLng(cmdTemp.ExecuteScalar)
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & CStr(lTableId)
            dr = .ExecuteReader
            ' Each catalog row becomes a clsSyscolumns holding name, xtype and length. The rows
            ' are kept in read order, which becomes the column order of the CREATE TABLE below.
            Do While dr.Read
                sysColumn = New clsSyscolumns
                sysColumn.columnName = dr("name")
                sysColumn.xtype = dr("xtype")
                sysColumn.length = dr("length")
                colDefaultFields.Add(sysColumn)
            Loop
            dr.Close()
            dr.Dispose()

            ' The statement puts an identity primary key MID first, then every catalog column as
            ' nullable, then bTransfer with default 0. For a column pl_kod1 whose xtype
            ' GetADOTypeCE maps to nvarchar, with length 10, the loop adds "pl_kod1 nvarchar(10)
            ' NULL,". The compare uses UCase, so any casing of nvarchar gets a length, and other
            ' types get none.
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To colDefaultFields.Count - 1
                sysColumn = CType(colDefaultFields.Item(i), Global.CyneTec.clsSyscolumns)
                .CommandText = .CommandText & sysColumn.columnName & " " & GetADOTypeCE(sysColumn.xtype)
                If UCase(GetADOTypeCE(sysColumn.xtype)) = "NVARCHAR" Then .CommandText = .CommandText & "(" & CStr(sysColumn.length) & ")"
                .CommandText = .CommandText & " NULL,"
            Next i
            ' Closes the list without a trailing comma, because every column fragment above ends
            ' with one.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        '/ Default alanları ekle
        AddColumnsFromDefaultFieldList(pTABLENAME, colDefaultFields, DefaultFieldList())

        Return True

HATALI:
        If Not dr Is Nothing Then dr.Close()
        Return False

    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row. When pl_RECno is 0 it first picks the key
    ''' local MAX(pl_RECno)+1: a table whose largest key is 41 gives 42, and an empty table, where
    ''' MAX is NULL, gives 0+1 = 1. The field list goes to GenerateInsertQuery, and an empty result
    ''' or any error returns False.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim dr As SqlCeDataReader
        On Error GoTo HATALI
        Dim colFields As clsFieldList
        Dim cmdTemp As SqlCeCommand

        colFields = New clsFieldList
        cmdTemp = New SqlCeCommand

        ' A nonzero key, as on rows copied from the server, is kept as it is, so the local row
        ' carries the server's number.
        If pl_RECno = 0 Then
            cmdTemp.Connection = dbConnCE
            cmdTemp.CommandText = "SELECT MAX(pl_RECno) as MAXID FROM PARTILOT WHERE 1=1 "
            dr = cmdTemp.ExecuteReader
            ' The NULL test covers the empty table, where MAX still returns one row but that row
            ' holds NULL.
            If dr.Read AndAlso Not IsDBNull(dr("MAXID")) Then
                pl_RECno = CLng(dr("MAXID"))
            End If
            dr.Close()
            dr.Dispose()
            ' The key is stored in the field before the insert runs, so the caller can read it
            ' afterwards; a failed insert still leaves it set.
            pl_RECno = pl_RECno + 1
        End If

        Dim SqlStnTemp As String
        With colFields
            ' Unlike LoadFieldList, this list includes bTransfer and passes True where
            ' LoadFieldList passes False.
            .Add(New clsFieldL("pl_RECno", "int", CStr(pl_RECno), "0", True, 0))
            .Add(New clsFieldL("pl_RECid_DBCno", "int", CStr(pl_RECid_DBCno), "0", True, 0))
            .Add(New clsFieldL("pl_RECid_RECno", "int", CStr(pl_RECid_RECno), "0", True, 0))
            .Add(New clsFieldL("pl_SpecRECno", "int", CStr(pl_SpecRECno), "0", True, 0))
            .Add(New clsFieldL("pl_iptal", "int", CStr(pl_iptal), "0", True, 0))
            .Add(New clsFieldL("pl_fileid", "int", CStr(pl_fileid), "0", True, 0))
            .Add(New clsFieldL("pl_hidden", "int", CStr(pl_hidden), "0", True, 0))
            .Add(New clsFieldL("pl_kilitli", "int", CStr(pl_kilitli), "0", True, 0))
            .Add(New clsFieldL("pl_degisti", "int", CStr(pl_degisti), "0", True, 0))
            .Add(New clsFieldL("pl_checksum", "int", CStr(pl_checksum), "0", True, 0))
            .Add(New clsFieldL("pl_create_user", "int", CStr(pl_create_user), "0", True, 0))
            ' Dates reach the builder as CStr text, so their format follows the current culture.
            .Add(New clsFieldL("pl_create_date", "datetime", CStr(pl_create_date), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("pl_lastup_user", "int", CStr(pl_lastup_user), "0", True, 0))
            .Add(New clsFieldL("pl_lastup_date", "datetime", CStr(pl_lastup_date), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("pl_ozelkod1", "nvarchar", pl_ozelkod1, "", True, 0))
            .Add(New clsFieldL("pl_ozelkod2", "nvarchar", pl_ozelkod2, "", True, 0))
            .Add(New clsFieldL("pl_ozelkod3", "nvarchar", pl_ozelkod3, "", True, 0))
            .Add(New clsFieldL("pl_partikodu", "nvarchar", pl_partikodu, "", True, 0))
            .Add(New clsFieldL("pl_lotno", "int", CStr(pl_lotno), "0", True, 0))
            .Add(New clsFieldL("pl_stokkodu", "nvarchar", pl_stokkodu, "", True, 0))
            .Add(New clsFieldL("pl_aciklama", "nvarchar", pl_aciklama, "", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg1", "float", CStr(pl_olckalkdeg_deg1), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg2", "float", CStr(pl_olckalkdeg_deg2), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg3", "float", CStr(pl_olckalkdeg_deg3), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg4", "float", CStr(pl_olckalkdeg_deg4), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg5", "float", CStr(pl_olckalkdeg_deg5), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg6", "float", CStr(pl_olckalkdeg_deg6), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg7", "float", CStr(pl_olckalkdeg_deg7), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg8", "float", CStr(pl_olckalkdeg_deg8), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg9", "float", CStr(pl_olckalkdeg_deg9), "0", True, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg10", "float", CStr(pl_olckalkdeg_deg10), "0", True, 0))
            .Add(New clsFieldL("pl_son_kullanim_tar", "datetime", CStr(pl_son_kullanim_tar), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("pl_DaraliKilo", "float", CStr(pl_DaraliKilo), "0", True, 0))
            .Add(New clsFieldL("pl_SafiKilo", "float", CStr(pl_SafiKilo), "0", True, 0))
            .Add(New clsFieldL("pl_En", "float", CStr(pl_En), "0", True, 0))
            .Add(New clsFieldL("pl_Boy", "float", CStr(pl_Boy), "0", True, 0))
            .Add(New clsFieldL("pl_Yukseklik", "float", CStr(pl_Yukseklik), "0", True, 0))
            .Add(New clsFieldL("pl_OzgulAgirlik", "float", CStr(pl_OzgulAgirlik), "0", True, 0))
            .Add(New clsFieldL("pl_kod1", "nvarchar", pl_kod1, "", True, 0))
            .Add(New clsFieldL("pl_kod2", "nvarchar", pl_kod2, "", True, 0))
            .Add(New clsFieldL("pl_kod3", "nvarchar", pl_kod3, "", True, 0))
            .Add(New clsFieldL("pl_kod4", "nvarchar", pl_kod4, "", True, 0))
            .Add(New clsFieldL("pl_kod5", "nvarchar", pl_kod5, "", True, 0))
            .Add(New clsFieldL("pl_kod6", "nvarchar", pl_kod6, "", True, 0))
            .Add(New clsFieldL("pl_kod7", "nvarchar", pl_kod7, "", True, 0))
            .Add(New clsFieldL("pl_kod8", "nvarchar", pl_kod8, "", True, 0))
            .Add(New clsFieldL("pl_kod9", "nvarchar", pl_kod9, "", True, 0))
            .Add(New clsFieldL("pl_kod10", "nvarchar", pl_kod10, "", True, 0))
            .Add(New clsFieldL("bTransfer", "int", CStr(bTransfer), "0", True, 0))
        End With

        SqlStnTemp = GenerateInsertQuery(pTABLENAME, colFields)
        ' GenerateInsertQuery signals failure with an empty string, which is routed to the same
        ' False return as a thrown error.
        If SqlStnTemp = vbNullString Then GoTo HATALI

        With cmdTemp
            .CommandText = SqlStnTemp
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

HATALI:
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Rewrites every column of the local row whose pl_RECno matches the field. There is no error
    ''' handler, so a failing statement raises to the caller; otherwise the method returns True even
    ''' when no row matched. Text values are trimmed and each single quote becomes a space, so AB'C
    ''' with a trailing space is stored as AB C. Numbers go through CommaToPoint and dates through
    ''' SQLDateTime.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim cmdTemp As SqlCeCommand

        cmdTemp = New SqlCeCommand
        With cmdTemp
            .Connection = dbConnCE
            ' pl_RECno is assigned its own value, so this method never changes a row's key.
            .CommandText = "UPDATE PARTILOT SET pl_RECno = " & CStr(pl_RECno) & _
                    ",pl_RECid_DBCno = " & CStr(pl_RECid_DBCno) & _
                    ",pl_RECid_RECno = " & CStr(pl_RECid_RECno) & _
                    ",pl_SpecRECno = " & CStr(pl_SpecRECno) & _
                    ",pl_iptal = " & CStr(pl_iptal) & _
                    ",pl_fileid = " & CStr(pl_fileid) & _
                    ",pl_hidden = " & CStr(pl_hidden) & _
                    ",pl_kilitli = " & CStr(pl_kilitli) & _
                    ",pl_degisti = " & CStr(pl_degisti) & _
                    ",pl_checksum = " & CStr(pl_checksum) & _
                    ",pl_create_user = " & CStr(pl_create_user) & _
                    ",pl_create_date = " & SQLDateTime(pl_create_date) & _
                    ",pl_lastup_user = " & CStr(pl_lastup_user) & _
                    ",pl_lastup_date = " & SQLDateTime(pl_lastup_date) & _
                    ",pl_ozelkod1 = '" & Replace(Trim(pl_ozelkod1), "'", " ") & _
                    "',pl_ozelkod2 = '" & Replace(Trim(pl_ozelkod2), "'", " ") & _
                    "',pl_ozelkod3 = '" & Replace(Trim(pl_ozelkod3), "'", " ") & _
                    "',pl_partikodu = '" & Replace(Trim(pl_partikodu), "'", " ") & _
                    "',pl_lotno = " & CStr(pl_lotno) & _
                    ",pl_stokkodu = '" & Replace(Trim(pl_stokkodu), "'", " ") & _
                    "',pl_aciklama = '" & Replace(Trim(pl_aciklama), "'", " ") & _
                    "',pl_olckalkdeg_deg1 = " & CommaToPoint(pl_olckalkdeg_deg1) & _
                    ",pl_olckalkdeg_deg2 = " & CommaToPoint(pl_olckalkdeg_deg2) & _
                    ",pl_olckalkdeg_deg3 = " & CommaToPoint(pl_olckalkdeg_deg3) & _
                    ",pl_olckalkdeg_deg4 = " & CommaToPoint(pl_olckalkdeg_deg4) & _
                    ",pl_olckalkdeg_deg5 = " & CommaToPoint(pl_olckalkdeg_deg5) & _
                    ",pl_olckalkdeg_deg6 = " & CommaToPoint(pl_olckalkdeg_deg6) & _
                    ",pl_olckalkdeg_deg7 = " & CommaToPoint(pl_olckalkdeg_deg7) & _
                    ",pl_olckalkdeg_deg8 = " & CommaToPoint(pl_olckalkdeg_deg8) & _
                    ",pl_olckalkdeg_deg9 = " & CommaToPoint(pl_olckalkdeg_deg9) & _
                    ",pl_olckalkdeg_deg10 = " & CommaToPoint(pl_olckalkdeg_deg10) & _
                    ",pl_son_kullanim_tar = " & SQLDateTime(pl_son_kullanim_tar) & _
                    ",pl_DaraliKilo = " & CommaToPoint(pl_DaraliKilo) & _
                    ",pl_SafiKilo = " & CommaToPoint(pl_SafiKilo) & _
                    ",pl_En = " & CommaToPoint(pl_En) & _
                    ",pl_Boy = " & CommaToPoint(pl_Boy) & _
                    ",pl_Yukseklik = " & CommaToPoint(pl_Yukseklik) & _
                    ",pl_OzgulAgirlik = " & CommaToPoint(pl_OzgulAgirlik) & _
                    ",pl_kod1 = '" & Replace(Trim(pl_kod1), "'", " ") & _
                    "',pl_kod2 = '" & Replace(Trim(pl_kod2), "'", " ") & _
                    "',pl_kod3 = '" & Replace(Trim(pl_kod3), "'", " ") & _
                    "',pl_kod4 = '" & Replace(Trim(pl_kod4), "'", " ") & _
                    "',pl_kod5 = '" & Replace(Trim(pl_kod5), "'", " ") & _
                    "',pl_kod6 = '" & Replace(Trim(pl_kod6), "'", " ") & _
                    "',pl_kod7 = '" & Replace(Trim(pl_kod7), "'", " ") & _
                    "',pl_kod8 = '" & Replace(Trim(pl_kod8), "'", " ") & _
                    "',pl_kod9 = '" & Replace(Trim(pl_kod9), "'", " ") & _
                    "',pl_kod10 = '" & Replace(Trim(pl_kod10), "'", " ") & _
                    "' ,bTransfer = " & CStr(bTransfer) & _
                    " WHERE pl_RECno = " & CStr(pl_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With

        Update_Local = True
    End Function

    ''' <summary>
    ''' Removes the local row with the current pl_RECno. Finding no matching row is not an error,
    ''' and any failure raises to the caller. The fields keep their values, so Insert_Local can
    ''' write the same row back.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdTemp As New SqlCeCommand

        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "DELETE FROM PARTILOT WHERE pl_RECno = " & CStr(pl_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row whose key equals pl_RECno into the fields. Returns False only when the
    ''' local connection is not open. When no row matches, the fields stay as they were and the
    ''' result is still True. NULL columns fall back to 0, an empty string or 1 January 1900 through
    ''' IfDBNull.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdTemp As New SqlCeCommand
        Dim dr As SqlCeDataReader

        Select_Local = False

        ' No reconnect is attempted for the local database, so the caller must open dbConnCE
        ' first.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        cmdTemp.Connection = dbConnCE
        cmdTemp.CommandText = "SELECT * FROM PARTILOT WHERE pl_RECno = " & CStr(pl_RECno)
        dr = cmdTemp.ExecuteReader

        If dr.Read Then
            pl_RECno = IfDBNull(dr("pl_RECno"), 0)
            pl_RECid_DBCno = IfDBNull(dr("pl_RECid_DBCno"), 0)
            pl_RECid_RECno = IfDBNull(dr("pl_RECid_RECno"), 0)
            pl_SpecRECno = IfDBNull(dr("pl_SpecRECno"), 0)
            pl_iptal = IfDBNull(dr("pl_iptal"), 0)
            pl_fileid = IfDBNull(dr("pl_fileid"), 0)
            pl_hidden = IfDBNull(dr("pl_hidden"), 0)
            pl_kilitli = IfDBNull(dr("pl_kilitli"), 0)
            pl_degisti = IfDBNull(dr("pl_degisti"), 0)
            pl_checksum = IfDBNull(dr("pl_checksum"), 0)
            pl_create_user = IfDBNull(dr("pl_create_user"), 0)
            pl_create_date = IfDBNull(dr("pl_create_date"), DateSerial(1900, 1, 1))
            pl_lastup_user = IfDBNull(dr("pl_lastup_user"), 0)
            pl_lastup_date = IfDBNull(dr("pl_lastup_date"), DateSerial(1900, 1, 1))
            pl_ozelkod1 = IfDBNull(dr("pl_ozelkod1"), "")
            pl_ozelkod2 = IfDBNull(dr("pl_ozelkod2"), "")
            pl_ozelkod3 = IfDBNull(dr("pl_ozelkod3"), "")
            pl_partikodu = IfDBNull(dr("pl_partikodu"), "")
            pl_lotno = IfDBNull(dr("pl_lotno"), 0)
            pl_stokkodu = IfDBNull(dr("pl_stokkodu"), "")
            pl_aciklama = IfDBNull(dr("pl_aciklama"), "")
            pl_olckalkdeg_deg1 = IfDBNull(dr("pl_olckalkdeg_deg1"), 0)
            pl_olckalkdeg_deg2 = IfDBNull(dr("pl_olckalkdeg_deg2"), 0)
            pl_olckalkdeg_deg3 = IfDBNull(dr("pl_olckalkdeg_deg3"), 0)
            pl_olckalkdeg_deg4 = IfDBNull(dr("pl_olckalkdeg_deg4"), 0)
            pl_olckalkdeg_deg5 = IfDBNull(dr("pl_olckalkdeg_deg5"), 0)
            pl_olckalkdeg_deg6 = IfDBNull(dr("pl_olckalkdeg_deg6"), 0)
            pl_olckalkdeg_deg7 = IfDBNull(dr("pl_olckalkdeg_deg7"), 0)
            pl_olckalkdeg_deg8 = IfDBNull(dr("pl_olckalkdeg_deg8"), 0)
            pl_olckalkdeg_deg9 = IfDBNull(dr("pl_olckalkdeg_deg9"), 0)
            pl_olckalkdeg_deg10 = IfDBNull(dr("pl_olckalkdeg_deg10"), 0)
            pl_son_kullanim_tar = IfDBNull(dr("pl_son_kullanim_tar"), DateSerial(1900, 1, 1))
            pl_DaraliKilo = IfDBNull(dr("pl_DaraliKilo"), 0)
            pl_SafiKilo = IfDBNull(dr("pl_SafiKilo"), 0)
            pl_En = IfDBNull(dr("pl_En"), 0)
            pl_Boy = IfDBNull(dr("pl_Boy"), 0)
            pl_Yukseklik = IfDBNull(dr("pl_Yukseklik"), 0)
            pl_OzgulAgirlik = IfDBNull(dr("pl_OzgulAgirlik"), 0)
            pl_kod1 = IfDBNull(dr("pl_kod1"), "")
            pl_kod2 = IfDBNull(dr("pl_kod2"), "")
            pl_kod3 = IfDBNull(dr("pl_kod3"), "")
            pl_kod4 = IfDBNull(dr("pl_kod4"), "")
            pl_kod5 = IfDBNull(dr("pl_kod5"), "")
            pl_kod6 = IfDBNull(dr("pl_kod6"), "")
            pl_kod7 = IfDBNull(dr("pl_kod7"), "")
            pl_kod8 = IfDBNull(dr("pl_kod8"), "")
            pl_kod9 = IfDBNull(dr("pl_kod9"), "")
            pl_kod10 = IfDBNull(dr("pl_kod10"), "")
            bTransfer = dr("bTransfer")
        End If

        dr.Close()
        dr.Dispose()
        cmdTemp.Dispose()

        Select_Local = True
    End Function

    ''' <summary>
    ''' Reads the server row with the current pl_RECno into this instance. It opens the remote
    ''' connection only if it is closed and records that in BaglanmaBool, so it closes only a
    ''' connection it opened itself. Returns True after reading. On any error it closes the reader,
    ''' closes the connection if it opened it, and returns False without a message.
    ''' </summary>
    Public Function Select_Online() As Boolean

        On Error GoTo HATALI
        Dim BaglanmaBool As Boolean
        Dim cmdTemp As New SqlCommand
        Dim dr As SqlDataReader

        Dim colFields As New clsFieldList

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            BaglanmaBool = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return False
            End If
        Else
            BaglanmaBool = True
        End If

        ' LoadFieldList supplies the column names for GenerateSelectQuery, so only the columns
        ' listed there are read; bTransfer is not among them.
        colFields = LoadFieldList()
        With cmdTemp
            .CommandText = GenerateSelectQuery(pTABLENAME, colFields) & "WHERE pl_RECno = " & CStr(pl_RECno)
            .Connection = dbConn
            dr = .ExecuteReader
        End With

        ' Each returned row overwrites the fields of Me. With one row per key this loads a single
        ' record, and when no row is returned the fields are unchanged.
        Do While dr.Read
            LoadFrom_SQLDataReader(dr, Me)
        Loop

        dr.Close()
        Select_Online = True

        If Not BaglanmaBool Then StopDBConn()

        Exit Function
HATALI:
        If Not dr Is Nothing Then dr.Close()
        If Not BaglanmaBool Then StopDBConn()
    End Function

    ''' <summary>
    ''' Sends the current fields to the server inside the caller's transaction trans. A pl_RECno of
    ''' 0 means insert; any other value updates the server row with that key. The local connection
    ''' must be open, even though no local statement runs here. On success or failure, a connection
    ''' opened here is closed; a failure also shows the error number and text and returns False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean

        On Error GoTo HATALI

        Dim InsertBool As Boolean
        Dim BaglanmaBool As Boolean
        Dim cmdTemp As New SqlCommand
        Dim dr As SqlDataReader
        Dim SqlStnTemp As String


        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            BaglanmaBool = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            BaglanmaBool = True
        End If

        With cmdTemp
            .Connection = dbConn
            ' Every statement below runs on this one command, so all of them share the caller's
            ' transaction and the same connection session.
            .Transaction = trans
        End With


        InsertBool = True

        ' An instance with pl_RECno 0 is inserted; one holding 57 updates the server row WHERE
        ' pl_RECno = 57.
        If pl_RECno = 0 Then
            InsertBool = True
        Else
            InsertBool = False
        End If

        If InsertBool Then
            ' GenerateInsertQueryOnline receives the table name, the pl_ column prefix and the
            ' current field values. An empty result is treated as a failure.
            SqlStnTemp = GenerateInsertQueryOnline(pTABLENAME, "pl_", LoadFieldList)
            If SqlStnTemp = vbNullString Then GoTo HATALI

            With cmdTemp
                .CommandText = SqlStnTemp
                .ExecuteNonQuery()
            End With

            With cmdTemp
                ' Runs right after the insert on the same session and transaction. It targets the
                ' row whose pl_RECno equals @@IDENTITY and copies that key into pl_RECid_RECno,
                ' before the SELECT reads the value back.
                .CommandText = "UPDATE PARTILOT SET pl_RECid_RECno=pl_RECno WHERE pl_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                dr = .ExecuteReader
                ' The new value replaces the field, so later uploads from this instance take the
                ' update branch.
                If dr.Read Then pl_RECno = dr("RECid")
                dr.Close()
            End With

        Else
            SqlStnTemp = GenerateUpdateQueryOnline(pTABLENAME, "pl_", LoadFieldList)
            If SqlStnTemp = vbNullString Then GoTo HATALI

            With cmdTemp
                ' The builder's text is used as the statement head, and the key condition is
                ' appended here.
                .CommandText = SqlStnTemp & " WHERE pl_RECno = " & CStr(pl_RECno)
                .ExecuteNonQuery()
            End With
        End If
        If Not BaglanmaBool Then StopDBConn()
        UploadToServer = True

        Exit Function

HATALI:
        UploadToServer = False
        If Not dr Is Nothing Then dr.Close()
        If Not BaglanmaBool Then StopDBConn()

        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server PARTILOT rows into the local table, one new clsPARTILOT per row. With both
    ''' flags False it empties the local table and downloads every row. With only
    ''' bKaldigiYerdenDevanEt set it keeps local rows and fetches only keys above the local maximum.
    ''' With bOnlyModified it fetches rows changed at or after the latest local pl_lastup_date and
    ''' inserts or updates each one. Progress goes to glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord, and glb_ProsesCanceled stops the loop early while the result is
    ''' still True.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo HATALI

        Dim BaglanmaBool As Boolean
        Dim cmdTemp As New SqlCommand
        Dim cmdTemp2 As New SqlCeCommand
        Dim cmdTemp3 As New SqlCeCommand
        Dim dr As SqlDataReader
        Dim dr2 As SqlCeDataReader
        Dim dr3 As SqlCeDataReader

        Dim pl_clsPARTILOT As clsPARTILOT

        Dim colFields As New clsFieldList
        Dim InsertBool As Boolean

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            BaglanmaBool = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            BaglanmaBool = True
        End If

        If Not bOnlyModified Then
            cmdTemp2.Connection = dbConnCE
            If Not bKaldigiYerdenDevanEt Then
                ' The full reload clears the local table before any server query runs, so a
                ' failure later leaves the table empty or only partly filled.
                cmdTemp2.CommandText = "DELETE FROM PARTILOT"
                cmdTemp2.ExecuteNonQuery()
            Else
                ' In resume mode, a local maximum of 120 adds "AND pl_RECno > 120" to the filter,
                ' so rows 121 and up are fetched. An empty table gives a NULL MAX, which IfDBNull
                ' turns into 0, so every row is fetched.
                cmdTemp2.CommandText = "SELECT MAX(pl_RECno) as MAX_RECno FROM PARTILOT WHERE 1=1 "
                dr3 = cmdTemp2.ExecuteReader

                If dr3.Read Then
                    sFilter = sFilter & "AND pl_RECno > " & IfDBNull(dr3.Item("MAX_RECno"), 0)
                End If

                dr3.Close()
                dr3.Dispose()
            End If
            cmdTemp2.Dispose()
        Else
            With cmdTemp3
                .Connection = dbConnCE
                ' The existing sFilter also narrows the local MAX, so the change window is
                ' measured on the same subset that will be fetched.
                .CommandText = "SELECT MAX(pl_lastup_date) as MAX_EditDate FROM PARTILOT WHERE 1=1 " & sFilter
                dr2 = .ExecuteReader

                If dr2.Read Then
                    If Not IsDBNull(dr2.Item("MAX_EditDate")) Then
                        ' Using >= rather than > fetches again any rows stamped exactly at the
                        ' latest local date, and those may already be stored locally. That is why
                        ' this mode checks each row before writing it. If the local table is
                        ' empty, MAX is NULL and no date condition is added.
                        sFilter = sFilter & " AND pl_lastup_date>=" & SQLDateTime(dr2.Item("MAX_EditDate")) & " "
                    End If
                End If

                dr2.Close()
                dr2.Dispose()
                .Dispose()
            End With
        End If


        With cmdTemp
            .Connection = dbConn
            ' The count uses the same filter as the data query below, so glb_ProsesMaxRecord
            ' matches the rows the loop will read. NOLOCK reads the server table without taking
            ' shared locks.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM PARTILOT WITH (NOLOCK) WHERE 1=1 " & sFilter
            dr = .ExecuteReader
        End With
        ' Both counters are reset before counting, so progress starts again from zero on each
        ' call.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dr.Read Then
            glb_ProsesMaxRecord = CInt(IfDBNull(dr.Item("ToplamKayit"), 0))
        End If
        dr.Close()


        colFields = LoadFieldList()
        With cmdTemp
            .CommandText = GenerateSelectQuery(pTABLENAME, colFields) & " WHERE 1 = 1 " & sFilter
            ' Changed rows arrive in pl_lastup_date order, with pl_RECno breaking ties. The other
            ' modes read in key order, which lets a resumed run continue from the local maximum.
            If bOnlyModified Then .CommandText = .CommandText & "  ORDER BY pl_lastup_date,pl_RECno " Else .CommandText = .CommandText & " ORDER BY pl_RECno "
            dr = .ExecuteReader
        End With

        Do While dr.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Passing True skips the table check in the constructor, so the loop runs no local
            ' catalog query per row.
            pl_clsPARTILOT = New clsPARTILOT(True, False)
            LoadFrom_SQLDataReader(dr, pl_clsPARTILOT)
            ' In VB, And binds tighter than Or, so this reads as sFilter = "" Or
            ' (bKaldigiYerdenDevanEt And Not bOnlyModified). A full reload with no caller filter,
            ' or resume mode, inserts at once, because those keys cannot be in the local table
            ' yet. Every other case looks the key up first.
            If sFilter = "" Or bKaldigiYerdenDevanEt And Not bOnlyModified Then
                pl_clsPARTILOT.Insert_Local()
            Else
                InsertBool = True

                'Tablodaki üstüne yazılıyor bir kayıt varsa, o kaydın daha önce alınıp alınmadığını kontrol et.
                cmdTemp2 = New SqlCeCommand
                With cmdTemp2
                    .Connection = dbConnCE
                    ' A hit means the row was already downloaded, so Update_Local overwrites it. A
                    ' miss inserts the row with the server's pl_RECno, because that key is nonzero
                    ' and Insert_Local keeps it.
                    .CommandText = "SELECT pl_RECno FROM PARTILOT WHERE pl_RECno=" & CStr(pl_clsPARTILOT.pl_RECno)
                    dr3 = .ExecuteReader
                    If dr3.Read Then
                        InsertBool = False
                    End If
                    dr3.Close()
                    dr3.Dispose()
                    .Dispose()
                End With

                If InsertBool Then
                    pl_clsPARTILOT.Insert_Local()
                Else
                    pl_clsPARTILOT.Update_Local()
                End If
            End If
            ' DoEvents lets the window repaint and handle input between rows, which gives other
            ' code the chance to set glb_ProsesCanceled while the loop runs.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled Then Exit Do
        Loop
        dr.Close()

        Download_All_FromServer = True

        If Not BaglanmaBool Then StopDBConn()

        Exit Function

' On error, every reader that was opened is closed, a connection opened here is closed, the error
' is shown, and the result stays False. Rows written before the failure remain in the local table.
HATALI:
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(dr3) Then dr3.Close()
        If Not IsNothing(dr2) Then dr2.Close()
        If Not BaglanmaBool Then StopDBConn()
        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Drops the local PARTILOT table if INFORMATION_SCHEMA.TABLES lists it. Here BaglanmaBool only
    ''' records whether the table was found. Errors are not caught and raise to the caller.
    ''' </summary>
    Public Sub DropTable()

        Dim rs As SqlCeDataReader
        Dim cmdTemp As SqlCeCommand
        Dim BaglanmaBool As Boolean
        If dbConnCE.State <> ConnectionState.Open Then
            'Yerel DB açık değilse.. Siğmayıp Çık..
            Exit Sub
        End If


        cmdTemp = New SqlCeCommand
        BaglanmaBool = False
        cmdTemp.Connection = dbConnCE
        cmdTemp.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PARTILOT'"
        rs = cmdTemp.ExecuteReader

        If rs.Read Then
            BaglanmaBool = True
        End If

        rs.Close()
        rs.Dispose()
        cmdTemp.Dispose()

        If BaglanmaBool Then 'Tablo varmı yok mu kontrol edebiliyorsak:
            cmdTemp = New SqlCeCommand
            cmdTemp.Connection = dbConnCE
            cmdTemp.CommandText = "DROP TABLE PARTILOT"
            cmdTemp.ExecuteNonQuery()
            cmdTemp.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' When bNoControl is True, the instance gets only the table name and an empty filter, which is
    ''' how Download_All_FromServer builds one per row. Otherwise, with the local connection open,
    ''' the constructor looks the table up in INFORMATION_SCHEMA.TABLES, runs DownloadSysObjects
    ''' when asked, and creates the table when the lookup found nothing. DownloadSysObjects is
    ''' called before CreateTable_Local, which reads sysobjectsce and syscolumnsce. When the
    ''' connection is closed, the check is skipped without error.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        MyBase.New()
        pTABLENAME = "PARTILOT"
        sFilter = ""

        If bNoControl Then
            Exit Sub
        End If

        Dim BaglanmaBool As Boolean
        Dim rs As SqlCeDataReader
        Dim cmdTemp As SqlCeCommand
        If dbConnCE.State <> ConnectionState.Open Then
            'Yerel DB açık değilse.. Siğmayıp Çık..
            Exit Sub
        End If

        cmdTemp = New SqlCeCommand
        BaglanmaBool = False

        cmdTemp.Connection = dbConnCE
        cmdTemp.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
        rs = cmdTemp.ExecuteReader

        If rs.Read Then
            BaglanmaBool = True
        End If

        rs.Close()
        rs.Dispose()
        cmdTemp.Dispose()

        If bDownloadSysObjects Then
            DownloadSysObjects()
        End If

        If Not BaglanmaBool Then '!Tablo varsa:
            CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String

        Dim SQLText As String = vbNullString
        On Error GoTo HATALI
        UploadToServerQuery = ""

        If pl_RECno = 0 Then
            ' Both user columns take glb_User_no instead of the record's fields, pl_lastup_date
            ' takes the server's GETDATE(), and bTransfer is not written.
            SQLText = SQLText & "INSERT INTO " & "PARTILOT" & " (" & _
                    "pl_RECid_DBCno,pl_RECid_RECno,pl_SpecRECno,pl_iptal" & _
                    ",pl_fileid,pl_hidden,pl_kilitli, pl_degisti,pl_checksum" & _
                    ",pl_create_user,pl_create_date,pl_lastup_user,pl_lastup_date,pl_ozelkod1," & _
                    " pl_ozelkod2,pl_ozelkod3,pl_partikodu,pl_lotno,pl_stokkodu,pl_aciklama,pl_olckalkdeg_deg1," & _
                    " pl_olckalkdeg_deg2,pl_olckalkdeg_deg3,pl_olckalkdeg_deg4,pl_olckalkdeg_deg5,pl_olckalkdeg_deg6,pl_olckalkdeg_deg7," & _
                    "pl_olckalkdeg_deg8, pl_olckalkdeg_deg9,pl_olckalkdeg_deg10,pl_son_kullanim_tar,pl_DaraliKilo,pl_SafiKilo,pl_En,pl_Boy," & _
                    " pl_Yukseklik,pl_OzgulAgirlik,pl_kod1,pl_kod2,pl_kod3,pl_kod4,pl_kod5," & _
                    " pl_kod6,pl_kod7,pl_kod8,pl_kod9,pl_kod10) VALUES (" & _
                    CStr(pl_RECid_DBCno) & "," & CStr(pl_RECid_RECno) & "," & _
                    CStr(pl_SpecRECno) & "," & CStr(pl_iptal) & "," & _
                    CStr(pl_fileid) & "," & CStr(pl_hidden) & "," & CStr(pl_kilitli) & "," & _
                    CStr(pl_degisti) & "," & CStr(pl_checksum) & "," & _
                    CStr(glb_User_no) & ", " & _
                    SQLDateTime(pl_create_date) & "," & _
                    CStr(glb_User_no) & ",GETDATE(),'" & _
                    Replace(Trim(pl_ozelkod1), "'", " ") & "','" & _
                    Replace(Trim(pl_ozelkod2), "'", " ") & "','" & _
                    Replace(Trim(pl_ozelkod3), "'", " ") & "','" & _
                    Replace(Trim(pl_partikodu), "'", " ") & "'," & _
                    CStr(pl_lotno) & ",'" & _
                    Replace(Trim(pl_stokkodu), "'", " ") & "','" & _
                    Replace(Trim(pl_aciklama), "'", " ") & "', " & _
                    CommaToPoint(pl_olckalkdeg_deg1) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg2) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg3) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg4) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg5) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg6) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg7) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg8) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg9) & "," & _
                    CommaToPoint(pl_olckalkdeg_deg10) & ", " & _
                    SQLDateTime(pl_son_kullanim_tar) & "," & _
                    CommaToPoint(pl_DaraliKilo) & "," & _
                    CommaToPoint(pl_SafiKilo) & "," & _
                    CommaToPoint(pl_En) & "," & _
                    CommaToPoint(pl_Boy) & "," & _
                    CommaToPoint(pl_Yukseklik) & "," & _
                    CommaToPoint(pl_OzgulAgirlik) & ",'" & _
                    Replace(Trim(pl_kod1), "'", " ") & "','" & _
                    Replace(Trim(pl_kod2), "'", " ") & "','" & _
                    Replace(Trim(pl_kod3), "'", " ") & "', '" & _
                    Replace(Trim(pl_kod4), "'", " ") & "','" & _
                    Replace(Trim(pl_kod5), "'", " ") & "','" & _
                    Replace(Trim(pl_kod6), "'", " ") & "','" & _
                    Replace(Trim(pl_kod7), "'", " ") & "','" & _
                    Replace(Trim(pl_kod8), "'", " ") & "','" & _
                    Replace(Trim(pl_kod9), "'", " ") & "','" & _
                    Replace(Trim(pl_kod10), "'", " ") & "' )" & vbNewLine
            SQLText = SQLText & "UPDATE PARTILOT SET pl_RECid_RECno=pl_RECno WHERE pl_RECno=@@IDENTITY" & vbNewLine
            ' Here @@IDENTITY refers to the INSERT two statements earlier in the same batch.
            SQLText = SQLText & "SELECT @pl_RECno=@@IDENTITY" & vbNewLine
        Else
            ' The UPDATE leaves pl_create_date unchanged and stamps pl_lastup_date with GETDATE().
            ' Unlike the insert, pl_create_user and pl_lastup_user come from the fields.
            SQLText = "UPDATE PARTILOT SET pl_RECid_DBCno = " & CStr(pl_RECid_DBCno) & _
                    ",pl_RECid_RECno = " & CStr(pl_RECid_RECno) & _
                    ",pl_SpecRECno = " & CStr(pl_SpecRECno) & _
                    ",pl_iptal = " & CStr(pl_iptal) & _
                    ",pl_fileid = " & CStr(pl_fileid) & _
                    ",pl_hidden = " & CStr(pl_hidden) & _
                    ",pl_kilitli = " & CStr(pl_kilitli) & _
                    ",pl_degisti = " & CStr(pl_degisti) & _
                    ",pl_checksum = " & CStr(pl_checksum) & _
                    ",pl_create_user = " & CStr(pl_create_user) & _
                    ",pl_lastup_user = " & CStr(pl_lastup_user) & _
                    ",pl_lastup_date = GETDATE()" & _
                    ",pl_ozelkod1 = '" & Replace(Trim(pl_ozelkod1), "'", " ") & _
                    "',pl_ozelkod2 = '" & Replace(Trim(pl_ozelkod2), "'", " ") & _
                    "',pl_ozelkod3 = '" & Replace(Trim(pl_ozelkod3), "'", " ") & _
                    "',pl_partikodu = '" & Replace(Trim(pl_partikodu), "'", " ") & _
                    "',pl_lotno = " & CStr(pl_lotno) & _
                    ",pl_stokkodu = '" & Replace(Trim(pl_stokkodu), "'", " ") & _
                    "',pl_aciklama = '" & Replace(Trim(pl_aciklama), "'", " ") & _
                    "',pl_olckalkdeg_deg1 = " & CommaToPoint(pl_olckalkdeg_deg1) & _
                    ",pl_olckalkdeg_deg2 = " & CommaToPoint(pl_olckalkdeg_deg2) & _
                    ",pl_olckalkdeg_deg3 = " & CommaToPoint(pl_olckalkdeg_deg3) & _
                    ",pl_olckalkdeg_deg4 = " & CommaToPoint(pl_olckalkdeg_deg4) & _
                    ",pl_olckalkdeg_deg5 = " & CommaToPoint(pl_olckalkdeg_deg5) & _
                    ",pl_olckalkdeg_deg6 = " & CommaToPoint(pl_olckalkdeg_deg6) & _
                    ",pl_olckalkdeg_deg7 = " & CommaToPoint(pl_olckalkdeg_deg7) & _
                    ",pl_olckalkdeg_deg8 = " & CommaToPoint(pl_olckalkdeg_deg8) & _
                    ",pl_olckalkdeg_deg9 = " & CommaToPoint(pl_olckalkdeg_deg9) & _
                    ",pl_olckalkdeg_deg10 = " & CommaToPoint(pl_olckalkdeg_deg10) & _
                    ",pl_son_kullanim_tar = " & SQLDateTime(pl_son_kullanim_tar) & _
                    ",pl_DaraliKilo = " & CommaToPoint(pl_DaraliKilo) & _
                    ",pl_SafiKilo = " & CommaToPoint(pl_SafiKilo) & _
                    ",pl_En = " & CommaToPoint(pl_En) & _
                    ",pl_Boy = " & CommaToPoint(pl_Boy) & _
                    ",pl_Yukseklik = " & CommaToPoint(pl_Yukseklik) & _
                    ",pl_OzgulAgirlik = " & CommaToPoint(pl_OzgulAgirlik) & _
                    ",pl_kod1 = '" & Replace(Trim(pl_kod1), "'", " ") & _
                    "',pl_kod2 = '" & Replace(Trim(pl_kod2), "'", " ") & _
                    "',pl_kod3 = '" & Replace(Trim(pl_kod3), "'", " ") & _
                    "',pl_kod4 = '" & Replace(Trim(pl_kod4), "'", " ") & _
                    "',pl_kod5 = '" & Replace(Trim(pl_kod5), "'", " ") & _
                    "',pl_kod6 = '" & Replace(Trim(pl_kod6), "'", " ") & _
                    "',pl_kod7 = '" & Replace(Trim(pl_kod7), "'", " ") & _
                    "',pl_kod8 = '" & Replace(Trim(pl_kod8), "'", " ") & _
                    "',pl_kod9 = '" & Replace(Trim(pl_kod9), "'", " ") & _
                    "',pl_kod10 = '" & Replace(Trim(pl_kod10), "'", " ") & _
                    "' WHERE pl_RECno = " & CStr(pl_RECno)
            ' Ends the batch with the known key, so @pl_RECno holds the record's key after either
            ' an insert or an update.
            SQLText = SQLText & vbNewLine & "SELECT @pl_RECno=" & CStr(pl_RECno) & vbNewLine
        End If

        Return SQLText

HATALI:
        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Passes pTABLENAME to DownloadSysObjs; the constructor calls this when bDownloadSysObjects is
    ''' True.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Describes each column and its current value for the online query builders used by
    ''' Select_Online, UploadToServer and Download_All_FromServer, always with False and 0 as the
    ''' last two arguments. It leaves out bTransfer, so those paths never read or write that column
    ''' on the server. Date values are CStr text in the current culture's format.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        LoadFieldList = New clsFieldList
        With LoadFieldList
            .Add(New clsFieldL("pl_RECno", "int", CStr(pl_RECno), CStr(0), False, 0))
            .Add(New clsFieldL("pl_RECid_DBCno", "int", CStr(pl_RECid_DBCno), CStr(0), False, 0))
            .Add(New clsFieldL("pl_RECid_RECno", "int", CStr(pl_RECid_RECno), CStr(0), False, 0))
            .Add(New clsFieldL("pl_SpecRECno", "int", CStr(pl_SpecRECno), CStr(0), False, 0))
            .Add(New clsFieldL("pl_iptal", "int", CStr(pl_iptal), CStr(0), False, 0))
            .Add(New clsFieldL("pl_fileid", "int", CStr(pl_fileid), CStr(0), False, 0))
            .Add(New clsFieldL("pl_hidden", "int", CStr(pl_hidden), CStr(0), False, 0))
            .Add(New clsFieldL("pl_kilitli", "int", CStr(pl_kilitli), CStr(0), False, 0))
            .Add(New clsFieldL("pl_degisti", "int", CStr(pl_degisti), CStr(0), False, 0))
            .Add(New clsFieldL("pl_checksum", "int", CStr(pl_checksum), CStr(0), False, 0))
            .Add(New clsFieldL("pl_create_user", "int", CStr(pl_create_user), CStr(0), False, 0))
            .Add(New clsFieldL("pl_create_date", "datetime", CStr(pl_create_date), CStr(0), False, 0))
            .Add(New clsFieldL("pl_lastup_user", "int", CStr(pl_lastup_user), CStr(0), False, 0))
            .Add(New clsFieldL("pl_lastup_date", "datetime", CStr(pl_lastup_date), CStr(0), False, 0))
            .Add(New clsFieldL("pl_ozelkod1", "nvarchar", pl_ozelkod1, "", False, 0))
            .Add(New clsFieldL("pl_ozelkod2", "nvarchar", pl_ozelkod2, "", False, 0))
            .Add(New clsFieldL("pl_ozelkod3", "nvarchar", pl_ozelkod3, "", False, 0))
            .Add(New clsFieldL("pl_partikodu", "nvarchar", pl_partikodu, "", False, 0))
            .Add(New clsFieldL("pl_lotno", "int", CStr(pl_lotno), CStr(0), False, 0))
            .Add(New clsFieldL("pl_stokkodu", "nvarchar", pl_stokkodu, "", False, 0))
            .Add(New clsFieldL("pl_aciklama", "nvarchar", pl_aciklama, "", False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg1", "float", CStr(pl_olckalkdeg_deg1), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg2", "float", CStr(pl_olckalkdeg_deg2), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg3", "float", CStr(pl_olckalkdeg_deg3), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg4", "float", CStr(pl_olckalkdeg_deg4), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg5", "float", CStr(pl_olckalkdeg_deg5), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg6", "float", CStr(pl_olckalkdeg_deg6), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg7", "float", CStr(pl_olckalkdeg_deg7), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg8", "float", CStr(pl_olckalkdeg_deg8), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg9", "float", CStr(pl_olckalkdeg_deg9), CStr(0), False, 0))
            .Add(New clsFieldL("pl_olckalkdeg_deg10", "float", CStr(pl_olckalkdeg_deg10), CStr(0), False, 0))
            .Add(New clsFieldL("pl_son_kullanim_tar", "datetime", CStr(pl_son_kullanim_tar), CStr(0), False, 0))
            .Add(New clsFieldL("pl_DaraliKilo", "float", CStr(pl_DaraliKilo), CStr(0), False, 0))
            .Add(New clsFieldL("pl_SafiKilo", "float", CStr(pl_SafiKilo), CStr(0), False, 0))
            .Add(New clsFieldL("pl_En", "float", CStr(pl_En), CStr(0), False, 0))
            .Add(New clsFieldL("pl_Boy", "float", CStr(pl_Boy), CStr(0), False, 0))
            .Add(New clsFieldL("pl_Yukseklik", "float", CStr(pl_Yukseklik), CStr(0), False, 0))
            .Add(New clsFieldL("pl_OzgulAgirlik", "float", CStr(pl_OzgulAgirlik), CStr(0), False, 0))
            .Add(New clsFieldL("pl_kod1", "nvarchar", pl_kod1, "", False, 0))
            .Add(New clsFieldL("pl_kod2", "nvarchar", pl_kod2, "", False, 0))
            .Add(New clsFieldL("pl_kod3", "nvarchar", pl_kod3, "", False, 0))
            .Add(New clsFieldL("pl_kod4", "nvarchar", pl_kod4, "", False, 0))
            .Add(New clsFieldL("pl_kod5", "nvarchar", pl_kod5, "", False, 0))
            .Add(New clsFieldL("pl_kod6", "nvarchar", pl_kod6, "", False, 0))
            .Add(New clsFieldL("pl_kod7", "nvarchar", pl_kod7, "", False, 0))
            .Add(New clsFieldL("pl_kod8", "nvarchar", pl_kod8, "", False, 0))
            .Add(New clsFieldL("pl_kod9", "nvarchar", pl_kod9, "", False, 0))
            .Add(New clsFieldL("pl_kod10", "nvarchar", pl_kod10, "", False, 0))
        End With
    End Function

    ''' <summary>
    ''' Lists the same columns with their current values for AddColumnsFromDefaultFieldList in
    ''' CreateTable_Local. Here the fifth argument is True, and the last one varies: 2 or 4 for int
    ''' columns, 8 for float, 16 for datetime, and 4, 25, 50 or 10 for nvarchar. Text columns pass
    ''' the literal '' as the fourth argument, where Insert_Local passes an empty string.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        DefaultFieldList = New clsFieldList

        With DefaultFieldList
            .Add(New clsFieldL("pl_RECno", "int", CStr(pl_RECno), CStr(0), True, 4))
            .Add(New clsFieldL("pl_RECid_DBCno", "int", CStr(pl_RECid_DBCno), CStr(0), True, 2))
            .Add(New clsFieldL("pl_RECid_RECno", "int", CStr(pl_RECid_RECno), CStr(0), True, 4))
            .Add(New clsFieldL("pl_SpecRECno", "int", CStr(pl_SpecRECno), CStr(0), True, 4))
            .Add(New clsFieldL("pl_iptal", "int", CStr(pl_iptal), CStr(0), True, 2))
            .Add(New clsFieldL("pl_fileid", "int", CStr(pl_fileid), CStr(0), True, 2))
            .Add(New clsFieldL("pl_hidden", "int", CStr(pl_hidden), CStr(0), True, 2))
            .Add(New clsFieldL("pl_kilitli", "int", CStr(pl_kilitli), CStr(0), True, 2))
            .Add(New clsFieldL("pl_degisti", "int", CStr(pl_degisti), CStr(0), True, 2))
            .Add(New clsFieldL("pl_checksum", "int", CStr(pl_checksum), CStr(0), True, 4))
            .Add(New clsFieldL("pl_create_user", "int", CStr(pl_create_user), CStr(0), True, 2))
            .Add(New clsFieldL("pl_create_date", "datetime", CStr(pl_create_date), CStr(0), True, 16))
            .Add(New clsFieldL("pl_lastup_user", "int", CStr(pl_lastup_user), CStr(0), True, 2))
            .Add(New clsFieldL("pl_lastup_date", "datetime", CStr(pl_lastup_date), CStr(0), True, 16))
            .Add(New clsFieldL("pl_ozelkod1", "nvarchar", pl_ozelkod1, "''", True, 4))
            .Add(New clsFieldL("pl_ozelkod2", "nvarchar", pl_ozelkod2, "''", True, 4))
            .Add(New clsFieldL("pl_ozelkod3", "nvarchar", pl_ozelkod3, "''", True, 4))
            .Add(New clsFieldL("pl_partikodu", "nvarchar", pl_partikodu, "''", True, 25))
            .Add(New clsFieldL("pl_lotno", "int", CStr(pl_lotno), CStr(0), True, 4))
            .Add(New clsFieldL("pl_stokkodu", "nvarchar", pl_stokkodu, "''", True, 25))
            .Add(New clsFieldL("pl_aciklama", "nvarchar", pl_aciklama, "''", True, 50))
            .Add(New clsFieldL("pl_olckalkdeg_deg1", "float", CStr(pl_olckalkdeg_deg1), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg2", "float", CStr(pl_olckalkdeg_deg2), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg3", "float", CStr(pl_olckalkdeg_deg3), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg4", "float", CStr(pl_olckalkdeg_deg4), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg5", "float", CStr(pl_olckalkdeg_deg5), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg6", "float", CStr(pl_olckalkdeg_deg6), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg7", "float", CStr(pl_olckalkdeg_deg7), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg8", "float", CStr(pl_olckalkdeg_deg8), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg9", "float", CStr(pl_olckalkdeg_deg9), CStr(0), True, 8))
            .Add(New clsFieldL("pl_olckalkdeg_deg10", "float", CStr(pl_olckalkdeg_deg10), CStr(0), True, 8))
            .Add(New clsFieldL("pl_son_kullanim_tar", "datetime", CStr(pl_son_kullanim_tar), CStr(0), True, 16))
            .Add(New clsFieldL("pl_DaraliKilo", "float", CStr(pl_DaraliKilo), CStr(0), True, 8))
            .Add(New clsFieldL("pl_SafiKilo", "float", CStr(pl_SafiKilo), CStr(0), True, 8))
            .Add(New clsFieldL("pl_En", "float", CStr(pl_En), CStr(0), True, 8))
            .Add(New clsFieldL("pl_Boy", "float", CStr(pl_Boy), CStr(0), True, 8))
            .Add(New clsFieldL("pl_Yukseklik", "float", CStr(pl_Yukseklik), CStr(0), True, 8))
            .Add(New clsFieldL("pl_OzgulAgirlik", "float", CStr(pl_OzgulAgirlik), CStr(0), True, 8))
            .Add(New clsFieldL("pl_kod1", "nvarchar", pl_kod1, "''", True, 10))
            .Add(New clsFieldL("pl_kod2", "nvarchar", pl_kod2, "''", True, 10))
            .Add(New clsFieldL("pl_kod3", "nvarchar", pl_kod3, "''", True, 10))
            .Add(New clsFieldL("pl_kod4", "nvarchar", pl_kod4, "''", True, 10))
            .Add(New clsFieldL("pl_kod5", "nvarchar", pl_kod5, "''", True, 10))
            .Add(New clsFieldL("pl_kod6", "nvarchar", pl_kod6, "''", True, 10))
            .Add(New clsFieldL("pl_kod7", "nvarchar", pl_kod7, "''", True, 10))
            .Add(New clsFieldL("pl_kod8", "nvarchar", pl_kod8, "''", True, 10))
            .Add(New clsFieldL("pl_kod9", "nvarchar", pl_kod9, "''", True, 10))
            .Add(New clsFieldL("pl_kod10", "nvarchar", pl_kod10, "''", True, 10))
        End With
    End Function

    ''' <summary>
    ''' Copies one SqlDataReader row into the given instance, which may be Me or a new object.
    ''' Because of On Error Resume Next, a missing column or a failed conversion skips only that
    ''' field and leaves its earlier value, and no error reaches the caller. NULL falls back to 0,
    ''' an empty string or 1 January 1900. bTransfer is not read, so a fresh instance keeps 0 and
    ''' writes 0 locally.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cPARTILOT As clsPARTILOT)
        On Error Resume Next
        With cPARTILOT
            .pl_RECno = IfDBNull(dr.Item("pl_RECno"), 0)
            .pl_RECid_DBCno = IfDBNull(dr.Item("pl_RECid_DBCno"), 0)
            .pl_RECid_RECno = IfDBNull(dr.Item("pl_RECid_RECno"), 0)
            .pl_SpecRECno = IfDBNull(dr.Item("pl_SpecRECno"), 0)
            .pl_iptal = IfDBNull(dr.Item("pl_iptal"), 0)
            .pl_fileid = IfDBNull(dr.Item("pl_fileid"), 0)
            .pl_hidden = IfDBNull(dr.Item("pl_hidden"), 0)
            .pl_kilitli = IfDBNull(dr.Item("pl_kilitli"), 0)
            .pl_degisti = IfDBNull(dr.Item("pl_degisti"), 0)
            .pl_checksum = IfDBNull(dr.Item("pl_checksum"), 0)
            .pl_create_user = IfDBNull(dr.Item("pl_create_user"), 0)
            .pl_create_date = IfDBNull(dr.Item("pl_create_date"), DateSerial(1900, 1, 1))
            .pl_lastup_user = IfDBNull(dr.Item("pl_lastup_user"), 0)
            .pl_lastup_date = IfDBNull(dr.Item("pl_lastup_date"), DateSerial(1900, 1, 1))
            .pl_ozelkod1 = IfDBNull(dr.Item("pl_ozelkod1"), "")
            .pl_ozelkod2 = IfDBNull(dr.Item("pl_ozelkod2"), "")
            .pl_ozelkod3 = IfDBNull(dr.Item("pl_ozelkod3"), "")
            .pl_partikodu = IfDBNull(dr.Item("pl_partikodu"), "")
            .pl_lotno = IfDBNull(dr.Item("pl_lotno"), 0)
            .pl_stokkodu = IfDBNull(dr.Item("pl_stokkodu"), "")
            .pl_aciklama = IfDBNull(dr.Item("pl_aciklama"), "")
            .pl_olckalkdeg_deg1 = IfDBNull(dr.Item("pl_olckalkdeg_deg1"), 0)
            .pl_olckalkdeg_deg2 = IfDBNull(dr.Item("pl_olckalkdeg_deg2"), 0)
            .pl_olckalkdeg_deg3 = IfDBNull(dr.Item("pl_olckalkdeg_deg3"), 0)
            .pl_olckalkdeg_deg4 = IfDBNull(dr.Item("pl_olckalkdeg_deg4"), 0)
            .pl_olckalkdeg_deg5 = IfDBNull(dr.Item("pl_olckalkdeg_deg5"), 0)
            .pl_olckalkdeg_deg6 = IfDBNull(dr.Item("pl_olckalkdeg_deg6"), 0)
            .pl_olckalkdeg_deg7 = IfDBNull(dr.Item("pl_olckalkdeg_deg7"), 0)
            .pl_olckalkdeg_deg8 = IfDBNull(dr.Item("pl_olckalkdeg_deg8"), 0)
            .pl_olckalkdeg_deg9 = IfDBNull(dr.Item("pl_olckalkdeg_deg9"), 0)
            .pl_olckalkdeg_deg10 = IfDBNull(dr.Item("pl_olckalkdeg_deg10"), 0)
            .pl_son_kullanim_tar = IfDBNull(dr.Item("pl_son_kullanim_tar"), DateSerial(1900, 1, 1))
            .pl_DaraliKilo = IfDBNull(dr.Item("pl_DaraliKilo"), 0)
            .pl_SafiKilo = IfDBNull(dr.Item("pl_SafiKilo"), 0)
            .pl_En = IfDBNull(dr.Item("pl_En"), 0)
            .pl_Boy = IfDBNull(dr.Item("pl_Boy"), 0)
            .pl_Yukseklik = IfDBNull(dr.Item("pl_Yukseklik"), 0)
            .pl_OzgulAgirlik = IfDBNull(dr.Item("pl_OzgulAgirlik"), 0)
            .pl_kod1 = IfDBNull(dr.Item("pl_kod1"), "")
            .pl_kod2 = IfDBNull(dr.Item("pl_kod2"), "")
            .pl_kod3 = IfDBNull(dr.Item("pl_kod3"), "")
            .pl_kod4 = IfDBNull(dr.Item("pl_kod4"), "")
            .pl_kod5 = IfDBNull(dr.Item("pl_kod5"), "")
            .pl_kod6 = IfDBNull(dr.Item("pl_kod6"), "")
            .pl_kod7 = IfDBNull(dr.Item("pl_kod7"), "")
            .pl_kod8 = IfDBNull(dr.Item("pl_kod8"), "")
            .pl_kod9 = IfDBNull(dr.Item("pl_kod9"), "")
            .pl_kod10 = IfDBNull(dr.Item("pl_kod10"), "")
        End With
    End Sub


End Class
