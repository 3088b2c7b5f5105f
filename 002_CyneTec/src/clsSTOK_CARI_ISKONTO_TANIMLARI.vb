' Keeps one discount-definition record per instance in public fields and moves it between a local
' SQL Server Compact table (through dbConnCE) and a SQL Server table of the same name (through
' dbConn). The constructor fills defaults and, unless told not to, creates the local table if it
' is missing. The *_Local methods insert, update, delete and read that one record by isk_RECno,
' and Download_All_FromServer streams server rows through the same fields to call Insert_Local or
' Update_Local on each. UploadToServer and UploadToServerQuery go the other way: they either run,
' or only build, an INSERT or UPDATE on the server, chosen by whether isk_RECno is 0. Each method
' that opens the server connection itself closes it again, and leaves an already open one open.
Imports System.Data.SqlServerCe

''' <summary>
''' A single instance is reused as a cursor: every method reads or overwrites the same public
''' fields, so after Select_Local, Select_Online or Download_All_FromServer the fields hold the last
''' row read, not what the caller set before.
''' </summary>
Public Class clsSTOK_CARI_ISKONTO_TANIMLARI
    ''' <summary>
    ''' Record key used in every WHERE clause, locally and on the server. A value of 0 means "no key
    ''' yet": Insert_Local then assigns the local maximum plus one, and UploadToServer and
    ''' UploadToServerQuery take their INSERT branch.
    ''' </summary>
    Public isk_RECno As Int64
    Public isk_RECid_DBCno As Int32
    Public isk_RECid_RECno As Int64
    Public isk_SpecRecno As Int64
    Public isk_iptal As Int64
    Public isk_fileid As Int32
    Public isk_hidden As Int64
    Public isk_kilitli As Int64
    Public isk_degisti As Int64
    Public isk_checksum As Int64
    Public isk_create_user As Int32
    ''' <summary>
    ''' Set to 1/1/1900 by the constructor and by the read methods when the column is DBNull, so
    ''' that date stands for "no value" throughout this class.
    ''' </summary>
    Public isk_create_date As Date
    Public isk_lastup_user As Int32
    Public isk_lastup_date As Date
    Public isk_special1 As String
    Public isk_special2 As String
    Public isk_special3 As String
    ''' <summary>
    ''' The local table stores this field and isk_cari_kod and the three isk_special fields as
    ''' nVARCHAR(4), so longer values do not fit the local column.
    ''' </summary>
    Public isk_stok_kod As String
    Public isk_cari_kod As String
    Public isk_isim As String
    Public isk_uygulama_odeme_plani As Int64
    Public isk_bedelsiz_referans_miktar As Double
    ''' <summary>
    ''' Discount data comes in ten parallel groups, isk1 to isk6 and mas1 to mas4, each with a text,
    ''' a Byte held locally in an INT column, and a Double; every SQL statement below lists all ten
    ''' groups in the same order.
    ''' </summary>
    Public isk_isk1_aciklama As String
    Public isk_isk1_uygulama As Byte
    Public isk_isk1_yuzde As Double
    Public isk_isk2_aciklama As String
    Public isk_isk2_uygulama As Byte
    Public isk_isk2_yuzde As Double
    Public isk_isk3_aciklama As String
    Public isk_isk3_uygulama As Byte
    Public isk_isk3_yuzde As Double
    Public isk_isk4_aciklama As String
    Public isk_isk4_uygulama As Byte
    Public isk_isk4_yuzde As Double
    Public isk_isk5_aciklama As String
    Public isk_isk5_uygulama As Byte
    Public isk_isk5_yuzde As Double
    Public isk_isk6_aciklama As String
    Public isk_isk6_uygulama As Byte
    Public isk_isk6_yuzde As Double
    Public isk_mas1_aciklama As String
    Public isk_mas1_uygulama As Byte
    Public isk_mas1_yuzde As Double
    Public isk_mas2_aciklama As String
    Public isk_mas2_uygulama As Byte
    Public isk_mas2_yuzde As Double
    Public isk_mas3_aciklama As String
    Public isk_mas3_uygulama As Byte
    Public isk_mas3_yuzde As Double
    Public isk_mas4_aciklama As String
    Public isk_mas4_uygulama As Byte
    Public isk_mas4_yuzde As Double
    ''' <summary>
    ''' Exists only in the local table: Insert_Local, Update_Local and Select_Local carry it, but no
    ''' server statement reads or writes it, so a downloaded row keeps whatever value this field
    ''' already holds.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' SQL fragment appended straight after "WHERE 1=1 " in Download_All_FromServer, so any text
    ''' put here has to begin with AND. Only the constructor resets it, and Download_All_FromServer
    ''' appends to it rather than replacing it.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Runs the CREATE TABLE on the local database; it does not check for an existing table, which
    ''' is why the constructor and DropTable query INFORMATION_SCHEMA first. Returns Nothing in
    ''' every case.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdTemp As New SqlCeCommand

        With cmdTemp
            .Connection = dbConnCE
            ' MID is the only identity and primary key; isk_RECno is a plain INT with no unique
            ' constraint, so the local methods find rows by isk_RECno only because Insert_Local
            ' and the download keep one row per value. Column widths here bound what the local
            ' writes can store: 4 characters for the code and special columns, 50 for isk_isim, 20
            ' for each description.
            .CommandText = "CREATE TABLE STOK_CARI_ISKONTO_TANIMLARI(MID INT IDENTITY(1,1) PRIMARY KEY ,isk_RECno INT DEFAULT 0  ,isk_RECid_DBCno INT DEFAULT 0 ,isk_RECid_RECno INT DEFAULT 0 ,isk_SpecRecno INT DEFAULT 0 ,isk_iptal INT DEFAULT 0 ,isk_fileid INT DEFAULT 0 ,isk_hidden INT DEFAULT 0 ,isk_kilitli INT DEFAULT 0  ,isk_degisti INT DEFAULT 0 ,isk_checksum INT DEFAULT 0 ,isk_create_user INT DEFAULT 0 ,isk_create_date DATETIME DEFAULT 0 ,isk_lastup_user INT DEFAULT 0 ,isk_lastup_date DATETIME DEFAULT 0 ,isk_special1 nVARCHAR(4)  DEFAULT '' ,isk_special2 nVARCHAR(4)  DEFAULT '',isk_special3 nVARCHAR(4)  DEFAULT '',isk_stok_kod nVARCHAR(4)  DEFAULT '',isk_cari_kod nVARCHAR(4)  DEFAULT '',isk_isim nVARCHAR(50)  DEFAULT '',isk_uygulama_odeme_plani INT DEFAULT 0 ,isk_bedelsiz_referans_miktar FLOAT DEFAULT 0  ,isk_isk1_aciklama nVARCHAR(20)  DEFAULT '',isk_isk1_uygulama INT DEFAULT 0 ,isk_isk1_yuzde FLOAT DEFAULT 0 ,isk_isk2_aciklama nVARCHAR(20)  DEFAULT '',isk_isk2_uygulama INT DEFAULT 0 ,isk_isk2_yuzde FLOAT DEFAULT 0 ,isk_isk3_aciklama nVARCHAR(20)  DEFAULT '' ,isk_isk3_uygulama INT DEFAULT 0 ,isk_isk3_yuzde FLOAT DEFAULT 0 ,isk_isk4_aciklama nVARCHAR(20)  DEFAULT '',isk_isk4_uygulama INT DEFAULT 0 ,isk_isk4_yuzde FLOAT DEFAULT 0 ,isk_isk5_aciklama nVARCHAR(20)  DEFAULT '',isk_isk5_uygulama INT DEFAULT 0  ,isk_isk5_yuzde FLOAT DEFAULT 0 ,isk_isk6_aciklama nVARCHAR(20)  DEFAULT '',isk_isk6_uygulama INT DEFAULT 0 ,isk_isk6_yuzde FLOAT DEFAULT 0 ,isk_mas1_aciklama nVARCHAR(20)  DEFAULT '',isk_mas1_uygulama INT DEFAULT 0 ,isk_mas1_yuzde FLOAT DEFAULT 0  ,isk_mas2_aciklama nVARCHAR(20)  DEFAULT '',isk_mas2_uygulama INT DEFAULT 0 ,isk_mas2_yuzde FLOAT DEFAULT 0 ,isk_mas3_aciklama nVARCHAR(20)  DEFAULT '',isk_mas3_uygulama INT DEFAULT 0 ,isk_mas3_yuzde FLOAT DEFAULT 0 ,isk_mas4_aciklama nVARCHAR(20)  DEFAULT '' ,isk_mas4_uygulama INT DEFAULT 0 ,isk_mas4_yuzde FLOAT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row. When isk_RECno is already set, as it is for
    ''' rows copied from the server, that value is kept, so local and server keys match.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdTemp As New SqlCeCommand
        Dim cmdSelect As New SqlCeCommand
        Dim drTemp As SqlCeDataReader


        ' Only a record without a key gets one generated; a nonzero isk_RECno is inserted as it
        ' stands, even if a row with that number already exists.
        If isk_RECno = 0 Then
            With cmdSelect
                .Connection = dbConnCE
                ' MAX over an empty table returns one row holding DBNull, so the IsDBNull test
                ' leaves isk_RECno at 0 and the increment below yields 1; with a highest key of 41
                ' the new row gets 42.
                .CommandText = "SELECT MAX(isk_RECno) as MAXID FROM STOK_CARI_ISKONTO_TANIMLARI WHERE 1=1 "
                drTemp = .ExecuteReader
                If drTemp.Read = True Then
                    If IsDBNull(drTemp.Item("MAXID")) = False Then
                        isk_RECno = drTemp.Item("MAXID")
                    End If
                End If
                drTemp.Close()
                drTemp.Dispose()
                .Dispose()
            End With

            ' Runs for both the empty-table and the found-maximum case, turning the maximum (or 0)
            ' into the next free number.
            isk_RECno = isk_RECno + 1

        End If

        With cmdTemp
            .Connection = dbConnCE
            ' Values are concatenated into the SQL text, so every string is trimmed and each
            ' apostrophe replaced with a space to keep the quoted literal closed; "O'Neil" is
            ' stored as "O Neil". Dates go through SQLDateTime and Doubles through CommaToPoint
            ' before being placed in the text; all 53 columns except MID are written, including
            ' bTransfer.
            .CommandText = "INSERT INTO STOK_CARI_ISKONTO_TANIMLARI (isk_RECno, isk_RECid_DBCno,isk_RECid_RECno,isk_SpecRecno,isk_iptal,isk_fileid,isk_hidden,isk_kilitli, " & _
                         "isk_degisti,isk_checksum,isk_create_user,isk_create_date,isk_lastup_user,isk_lastup_date,isk_special1, " & _
                         "isk_special2,isk_special3,isk_stok_kod,isk_cari_kod,isk_isim,isk_uygulama_odeme_plani,isk_bedelsiz_referans_miktar, " & _
                         "isk_isk1_aciklama,isk_isk1_uygulama,isk_isk1_yuzde,isk_isk2_aciklama,isk_isk2_uygulama,isk_isk2_yuzde,isk_isk3_aciklama, " & _
                         "isk_isk3_uygulama,isk_isk3_yuzde,isk_isk4_aciklama,isk_isk4_uygulama,isk_isk4_yuzde,isk_isk5_aciklama,isk_isk5_uygulama, " & _
                         "isk_isk5_yuzde,isk_isk6_aciklama,isk_isk6_uygulama,isk_isk6_yuzde,isk_mas1_aciklama,isk_mas1_uygulama,isk_mas1_yuzde, " & _
                         "isk_mas2_aciklama,isk_mas2_uygulama,isk_mas2_yuzde,isk_mas3_aciklama,isk_mas3_uygulama,isk_mas3_yuzde,isk_mas4_aciklama, " & _
                         "isk_mas4_uygulama,isk_mas4_yuzde,bTransfer) VALUES (" & isk_RECno & ", " & isk_RECid_DBCno & "," & isk_RECid_RECno & "," & _
                         isk_SpecRecno & "," & isk_iptal & "," & isk_fileid & "," & isk_hidden & "," & _
                         isk_kilitli & ", " & isk_degisti & "," & isk_checksum & "," & isk_create_user & "," & SQLDateTime(isk_create_date) & "," & _
                         isk_lastup_user & "," & SQLDateTime(isk_lastup_date) & ",'" & Replace(Trim(isk_special1), "'", " ") & "', '" & Replace(Trim(isk_special2), "'", " ") & "','" & _
                         Replace(Trim(isk_special3), "'", " ") & "','" & Replace(Trim(isk_stok_kod), "'", " ") & "','" & Replace(Trim(isk_cari_kod), "'", " ") & "','" & _
                         Replace(Trim(isk_isim), "'", " ") & "'," & isk_uygulama_odeme_plani & "," & CommaToPoint(isk_bedelsiz_referans_miktar) & ", '" & _
                         Replace(Trim(isk_isk1_aciklama), "'", " ") & "'," & isk_isk1_uygulama & "," & CommaToPoint(isk_isk1_yuzde) & ",'" & _
                         Replace(Trim(isk_isk2_aciklama), "'", " ") & "'," & isk_isk2_uygulama & "," & CommaToPoint(isk_isk2_yuzde) & ",'" & _
                         Replace(Trim(isk_isk3_aciklama), "'", " ") & "', " & isk_isk3_uygulama & "," & CommaToPoint(isk_isk3_yuzde) & ",'" & _
                         Replace(Trim(isk_isk4_aciklama), "'", " ") & "'," & isk_isk4_uygulama & "," & CommaToPoint(isk_isk4_yuzde) & ",'" & _
                         Replace(Trim(isk_isk5_aciklama), "'", " ") & "'," & isk_isk5_uygulama & ", " & CommaToPoint(isk_isk5_yuzde) & ",'" & _
                         Replace(Trim(isk_isk6_aciklama), "'", " ") & "'," & isk_isk6_uygulama & "," & CommaToPoint(isk_isk6_yuzde) & ",'" & _
                         Replace(Trim(isk_mas1_aciklama), "'", " ") & "'," & isk_mas1_uygulama & "," & CommaToPoint(isk_mas1_yuzde) & ", '" & _
                         Replace(Trim(isk_mas2_aciklama), "'", " ") & "'," & isk_mas2_uygulama & "," & CommaToPoint(isk_mas2_yuzde) & ",'" & _
                         Replace(Trim(isk_mas3_aciklama), "'", " ") & "'," & isk_mas3_uygulama & "," & CommaToPoint(isk_mas3_yuzde) & ",'" & _
                         Replace(Trim(isk_mas4_aciklama), "'", " ") & "', " & isk_mas4_uygulama & "," & CommaToPoint(isk_mas4_yuzde) & "," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return Nothing
    End Function

    ''' <summary>
    ''' Rewrites every local column of the row whose isk_RECno equals the field, including isk_RECno
    ''' itself with the same value and bTransfer. When no row matches, the statement changes nothing
    ''' and no error is raised.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdTemp As New SqlCeCommand

        With cmdTemp
            .Connection = dbConnCE
            ' The same string handling as Insert_Local is applied (trim, apostrophe to space,
            ' SQLDateTime, CommaToPoint), so a row written by either method reads back
            ' identically.
            .CommandText = "UPDATE STOK_CARI_ISKONTO_TANIMLARI SET isk_RECno = " & isk_RECno & ",isk_RECid_DBCno = " & isk_RECid_DBCno & _
                          ",isk_RECid_RECno = " & isk_RECid_RECno & ",isk_SpecRecno = " & isk_SpecRecno & _
                          ",isk_iptal = " & isk_iptal & ",isk_fileid = " & isk_fileid & ",isk_hidden = " & isk_hidden & ",isk_kilitli = " & isk_kilitli & _
                          ",isk_degisti = " & isk_degisti & ",isk_checksum = " & isk_checksum & _
                          ",isk_create_user = " & isk_create_user & ",isk_create_date = " & SQLDateTime(isk_create_date) & _
                          ",isk_lastup_user = " & isk_lastup_user & ",isk_lastup_date = " & SQLDateTime(isk_lastup_date) & _
                          ",isk_special1 = '" & Replace(Trim(isk_special1), "'", " ") & "',isk_special2 = '" & Replace(Trim(isk_special2), "'", " ") & _
                          "',isk_special3 = '" & Replace(Trim(isk_special3), "'", " ") & "',isk_stok_kod = '" & Replace(Trim(isk_stok_kod), "'", " ") & _
                          "',isk_cari_kod = '" & Replace(Trim(isk_cari_kod), "'", " ") & "',isk_isim = '" & Replace(Trim(isk_isim), "'", " ") & _
                          "',isk_uygulama_odeme_plani = " & isk_uygulama_odeme_plani & ",isk_bedelsiz_referans_miktar = " & CommaToPoint(isk_bedelsiz_referans_miktar) & _
                          ",isk_isk1_aciklama = '" & Replace(Trim(isk_isk1_aciklama), "'", " ") & "',isk_isk1_uygulama = " & isk_isk1_uygulama & ",isk_isk1_yuzde = " & CommaToPoint(isk_isk1_yuzde) & _
                          ",isk_isk2_aciklama = '" & Replace(Trim(isk_isk2_aciklama), "'", " ") & "',isk_isk2_uygulama = " & isk_isk2_uygulama & ",isk_isk2_yuzde = " & CommaToPoint(isk_isk2_yuzde) & _
                          ",isk_isk3_aciklama = '" & Replace(Trim(isk_isk3_aciklama), "'", " ") & "',isk_isk3_uygulama = " & isk_isk3_uygulama & ",isk_isk3_yuzde = " & CommaToPoint(isk_isk3_yuzde) & _
                          ",isk_isk4_aciklama = '" & Replace(Trim(isk_isk4_aciklama), "'", " ") & "',isk_isk4_uygulama = " & isk_isk4_uygulama & ",isk_isk4_yuzde = " & CommaToPoint(isk_isk4_yuzde) & _
                          ",isk_isk5_aciklama = '" & Replace(Trim(isk_isk5_aciklama), "'", " ") & "',isk_isk5_uygulama = " & isk_isk5_uygulama & ",isk_isk5_yuzde = " & CommaToPoint(isk_isk5_yuzde) & _
                          ",isk_isk6_aciklama = '" & Replace(Trim(isk_isk6_aciklama), "'", " ") & "',isk_isk6_uygulama = " & isk_isk6_uygulama & ",isk_isk6_yuzde = " & CommaToPoint(isk_isk6_yuzde) & _
                          ",isk_mas1_aciklama = '" & Replace(Trim(isk_mas1_aciklama), "'", " ") & "',isk_mas1_uygulama = " & isk_mas1_uygulama & ",isk_mas1_yuzde = " & CommaToPoint(isk_mas1_yuzde) & _
                          ",isk_mas2_aciklama = '" & Replace(Trim(isk_mas2_aciklama), "'", " ") & "',isk_mas2_uygulama = " & isk_mas2_uygulama & ",isk_mas2_yuzde = " & CommaToPoint(isk_mas2_yuzde) & _
                          ",isk_mas3_aciklama = '" & Replace(Trim(isk_mas3_aciklama), "'", " ") & "',isk_mas3_uygulama = " & isk_mas3_uygulama & ",isk_mas3_yuzde = " & CommaToPoint(isk_mas3_yuzde) & _
                          ",isk_mas4_aciklama = '" & Replace(Trim(isk_mas4_aciklama), "'", " ") & "',isk_mas4_uygulama = " & isk_mas4_uygulama & ",isk_mas4_yuzde = " & CommaToPoint(isk_mas4_yuzde) & _
                          " ,bTransfer = " & bTransfer & _
                          " WHERE isk_RECno = " & isk_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With

        Return Nothing
    End Function

    ''' <summary>
    ''' Removes local rows by isk_RECno alone; since that column is not unique in the local schema,
    ''' every row carrying the value is deleted.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdTemp As New SqlCeCommand

        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_CARI_ISKONTO_TANIMLARI WHERE isk_RECno = " & isk_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row with the current isk_RECno into the fields. The result is False only
    ''' when the local connection is closed; it is True whether or not a row was found, and with no
    ''' row the fields are left exactly as they were.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdTemp As New SqlCeCommand
        Dim drTemp As SqlCeDataReader
        Select_Local = False

        ' Unlike the server methods, this does not try to open the connection; a closed local
        ' database simply gives False.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_CARI_ISKONTO_TANIMLARI WHERE isk_RECno = " & isk_RECno

            drTemp = .ExecuteReader()
            ' Only the first matching row is read; if several rows share the key, the later ones
            ' are ignored.
            If drTemp.Read() = True Then
                Me.isk_RECno = IfDBNull(drTemp.Item("isk_RECno"), 0)
                Me.isk_RECid_DBCno = IfDBNull(drTemp.Item("isk_RECid_DBCno"), 0)
                Me.isk_RECid_RECno = IfDBNull(drTemp.Item("isk_RECid_RECno"), 0)
                Me.isk_SpecRecno = IfDBNull(drTemp.Item("isk_SpecRecno"), 0)
                Me.isk_iptal = IfDBNull(drTemp.Item("isk_iptal"), 0)
                Me.isk_fileid = IfDBNull(drTemp.Item("isk_fileid"), 0)
                Me.isk_hidden = IfDBNull(drTemp.Item("isk_hidden"), 0)
                Me.isk_kilitli = IfDBNull(drTemp.Item("isk_kilitli"), 0)
                Me.isk_degisti = IfDBNull(drTemp.Item("isk_degisti"), 0)
                Me.isk_checksum = IfDBNull(drTemp.Item("isk_checksum"), 0)
                Me.isk_create_user = IfDBNull(drTemp.Item("isk_create_user"), 0)
                ' DBNull columns fall back to 0, an empty string or 1/1/1900 depending on the
                ' field type, matching the constructor defaults.
                Me.isk_create_date = IfDBNull(drTemp.Item("isk_create_date"), #1/1/1900#)
                Me.isk_lastup_user = IfDBNull(drTemp.Item("isk_lastup_user"), 0)
                Me.isk_lastup_date = IfDBNull(drTemp.Item("isk_lastup_date"), #1/1/1900#)
                Me.isk_special1 = IfDBNull(drTemp.Item("isk_special1"), "")
                Me.isk_special2 = IfDBNull(drTemp.Item("isk_special2"), "")
                Me.isk_special3 = IfDBNull(drTemp.Item("isk_special3"), "")
                Me.isk_stok_kod = IfDBNull(drTemp.Item("isk_stok_kod"), "")
                Me.isk_cari_kod = IfDBNull(drTemp.Item("isk_cari_kod"), "")
                Me.isk_isim = IfDBNull(drTemp.Item("isk_isim"), "")
                Me.isk_uygulama_odeme_plani = IfDBNull(drTemp.Item("isk_uygulama_odeme_plani"), 0)
                Me.isk_bedelsiz_referans_miktar = IfDBNull(drTemp.Item("isk_bedelsiz_referans_miktar"), 0)
                Me.isk_isk1_aciklama = IfDBNull(drTemp.Item("isk_isk1_aciklama"), "")
                Me.isk_isk1_uygulama = IfDBNull(drTemp.Item("isk_isk1_uygulama"), 0)
                Me.isk_isk1_yuzde = IfDBNull(drTemp.Item("isk_isk1_yuzde"), 0)
                Me.isk_isk2_aciklama = IfDBNull(drTemp.Item("isk_isk2_aciklama"), "")
                Me.isk_isk2_uygulama = IfDBNull(drTemp.Item("isk_isk2_uygulama"), 0)
                Me.isk_isk2_yuzde = IfDBNull(drTemp.Item("isk_isk2_yuzde"), 0)
                Me.isk_isk3_aciklama = IfDBNull(drTemp.Item("isk_isk3_aciklama"), "")
                Me.isk_isk3_uygulama = IfDBNull(drTemp.Item("isk_isk3_uygulama"), 0)
                Me.isk_isk3_yuzde = IfDBNull(drTemp.Item("isk_isk3_yuzde"), 0)
                Me.isk_isk4_aciklama = IfDBNull(drTemp.Item("isk_isk4_aciklama"), "")
                Me.isk_isk4_uygulama = IfDBNull(drTemp.Item("isk_isk4_uygulama"), 0)
                Me.isk_isk4_yuzde = IfDBNull(drTemp.Item("isk_isk4_yuzde"), 0)
                Me.isk_isk5_aciklama = IfDBNull(drTemp.Item("isk_isk5_aciklama"), "")
                Me.isk_isk5_uygulama = IfDBNull(drTemp.Item("isk_isk5_uygulama"), 0)
                Me.isk_isk5_yuzde = IfDBNull(drTemp.Item("isk_isk5_yuzde"), 0)
                Me.isk_isk6_aciklama = IfDBNull(drTemp.Item("isk_isk6_aciklama"), "")
                Me.isk_isk6_uygulama = IfDBNull(drTemp.Item("isk_isk6_uygulama"), 0)
                Me.isk_isk6_yuzde = IfDBNull(drTemp.Item("isk_isk6_yuzde"), 0)
                Me.isk_mas1_aciklama = IfDBNull(drTemp.Item("isk_mas1_aciklama"), "")
                Me.isk_mas1_uygulama = IfDBNull(drTemp.Item("isk_mas1_uygulama"), 0)
                Me.isk_mas1_yuzde = IfDBNull(drTemp.Item("isk_mas1_yuzde"), 0)
                Me.isk_mas2_aciklama = IfDBNull(drTemp.Item("isk_mas2_aciklama"), "")
                Me.isk_mas2_uygulama = IfDBNull(drTemp.Item("isk_mas2_uygulama"), 0)
                Me.isk_mas2_yuzde = IfDBNull(drTemp.Item("isk_mas2_yuzde"), 0)
                Me.isk_mas3_aciklama = IfDBNull(drTemp.Item("isk_mas3_aciklama"), "")
                Me.isk_mas3_uygulama = IfDBNull(drTemp.Item("isk_mas3_uygulama"), 0)
                Me.isk_mas3_yuzde = IfDBNull(drTemp.Item("isk_mas3_yuzde"), 0)
                Me.isk_mas4_aciklama = IfDBNull(drTemp.Item("isk_mas4_aciklama"), "")
                Me.isk_mas4_uygulama = IfDBNull(drTemp.Item("isk_mas4_uygulama"), 0)
                Me.isk_mas4_yuzde = IfDBNull(drTemp.Item("isk_mas4_yuzde"), 0)
                ' This one column is assigned directly, without the IfDBNull fallback used for all
                ' the others.
                Me.bTransfer = drTemp.Item("bTransfer")
            End If
            drTemp.Close()
            drTemp.Dispose()
            .Dispose()
        End With

        ' Reached after the reader is closed and disposed, whether the row existed or not.
        Select_Local = True
    End Function

    ''' <summary>
    ''' Reads the server row with the current isk_RECno into the fields, opening the server
    ''' connection first if it is not already open. False means the connection could not be opened
    ''' or the query threw; the exception still propagates after the Finally block runs.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdTemp As New SqlClient.SqlCommand
        Dim drTemp As SqlClient.SqlDataReader
        Dim bConnState As Boolean

        Select_Online = False

        ' bConnState remembers whether the connection was already open on entry, so the Finally
        ' block closes it only when this method opened it.
        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnState = True
        End If

        With cmdTemp
            .Connection = dbConn
            ' Selects every shared column except bTransfer, which the server table is never asked
            ' for, so that field keeps its previous value after this call.
            .CommandText = "SELECT isk_RECno, isk_RECid_DBCno,isk_RECid_RECno,isk_SpecRecno,isk_iptal,isk_fileid,isk_hidden,isk_kilitli," & _
                            " isk_degisti,isk_checksum,isk_create_user,isk_create_date,isk_lastup_user,isk_lastup_date,isk_special1," & _
                            " isk_special2,isk_special3,isk_stok_kod,isk_cari_kod,isk_isim,isk_uygulama_odeme_plani,isk_bedelsiz_referans_miktar," & _
                            " isk_isk1_aciklama,isk_isk1_uygulama,isk_isk1_yuzde,isk_isk2_aciklama,isk_isk2_uygulama,isk_isk2_yuzde,isk_isk3_aciklama," & _
                            " isk_isk3_uygulama,isk_isk3_yuzde,isk_isk4_aciklama,isk_isk4_uygulama,isk_isk4_yuzde,isk_isk5_aciklama,isk_isk5_uygulama," & _
                            " isk_isk5_yuzde,isk_isk6_aciklama,isk_isk6_uygulama,isk_isk6_yuzde,isk_mas1_aciklama,isk_mas1_uygulama,isk_mas1_yuzde," & _
                            " isk_mas2_aciklama,isk_mas2_uygulama,isk_mas2_yuzde,isk_mas3_aciklama,isk_mas3_uygulama,isk_mas3_yuzde,isk_mas4_aciklama," & _
                            " isk_mas4_uygulama,isk_mas4_yuzde" & _
                            " FROM STOK_CARI_ISKONTO_TANIMLARI WHERE isk_RECno = " & isk_RECno

            ' If ExecuteReader throws, drTemp was never assigned, which is why the Finally block
            ' tests it against Nothing before closing.
            Try
            drTemp = .ExecuteReader
            If drTemp.Read Then
                Me.isk_RECno = IfDBNull(drTemp.Item("isk_RECno"), 0)
                Me.isk_RECid_DBCno = IfDBNull(drTemp.Item("isk_RECid_DBCno"), 0)
                Me.isk_RECid_RECno = IfDBNull(drTemp.Item("isk_RECid_RECno"), 0)
                Me.isk_SpecRecno = IfDBNull(drTemp.Item("isk_SpecRecno"), 0)
                Me.isk_iptal = IfDBNull(drTemp.Item("isk_iptal"), 0)
                Me.isk_fileid = IfDBNull(drTemp.Item("isk_fileid"), 0)
                Me.isk_hidden = IfDBNull(drTemp.Item("isk_hidden"), 0)
                Me.isk_kilitli = IfDBNull(drTemp.Item("isk_kilitli"), 0)
                Me.isk_degisti = IfDBNull(drTemp.Item("isk_degisti"), 0)
                Me.isk_checksum = IfDBNull(drTemp.Item("isk_checksum"), 0)
                Me.isk_create_user = IfDBNull(drTemp.Item("isk_create_user"), 0)
                Me.isk_create_date = IfDBNull(drTemp.Item("isk_create_date"), #1/1/1900#)
                Me.isk_lastup_user = IfDBNull(drTemp.Item("isk_lastup_user"), 0)
                Me.isk_lastup_date = IfDBNull(drTemp.Item("isk_lastup_date"), #1/1/1900#)
                Me.isk_special1 = IfDBNull(drTemp.Item("isk_special1"), "")
                Me.isk_special2 = IfDBNull(drTemp.Item("isk_special2"), "")
                Me.isk_special3 = IfDBNull(drTemp.Item("isk_special3"), "")
                Me.isk_stok_kod = IfDBNull(drTemp.Item("isk_stok_kod"), "")
                Me.isk_cari_kod = IfDBNull(drTemp.Item("isk_cari_kod"), "")
                Me.isk_isim = IfDBNull(drTemp.Item("isk_isim"), "")
                Me.isk_uygulama_odeme_plani = IfDBNull(drTemp.Item("isk_uygulama_odeme_plani"), 0)
                Me.isk_bedelsiz_referans_miktar = IfDBNull(drTemp.Item("isk_bedelsiz_referans_miktar"), 0)
                Me.isk_isk1_aciklama = IfDBNull(drTemp.Item("isk_isk1_aciklama"), "")
                Me.isk_isk1_uygulama = IfDBNull(drTemp.Item("isk_isk1_uygulama"), 0)
                Me.isk_isk1_yuzde = IfDBNull(drTemp.Item("isk_isk1_yuzde"), 0)
                Me.isk_isk2_aciklama = IfDBNull(drTemp.Item("isk_isk2_aciklama"), "")
                Me.isk_isk2_uygulama = IfDBNull(drTemp.Item("isk_isk2_uygulama"), 0)
                Me.isk_isk2_yuzde = IfDBNull(drTemp.Item("isk_isk2_yuzde"), 0)
                Me.isk_isk3_aciklama = IfDBNull(drTemp.Item("isk_isk3_aciklama"), "")
                Me.isk_isk3_uygulama = IfDBNull(drTemp.Item("isk_isk3_uygulama"), 0)
                Me.isk_isk3_yuzde = IfDBNull(drTemp.Item("isk_isk3_yuzde"), 0)
                Me.isk_isk4_aciklama = IfDBNull(drTemp.Item("isk_isk4_aciklama"), "")
                Me.isk_isk4_uygulama = IfDBNull(drTemp.Item("isk_isk4_uygulama"), 0)
                Me.isk_isk4_yuzde = IfDBNull(drTemp.Item("isk_isk4_yuzde"), 0)
                Me.isk_isk5_aciklama = IfDBNull(drTemp.Item("isk_isk5_aciklama"), "")
                Me.isk_isk5_uygulama = IfDBNull(drTemp.Item("isk_isk5_uygulama"), 0)
                Me.isk_isk5_yuzde = IfDBNull(drTemp.Item("isk_isk5_yuzde"), 0)
                Me.isk_isk6_aciklama = IfDBNull(drTemp.Item("isk_isk6_aciklama"), "")
                Me.isk_isk6_uygulama = IfDBNull(drTemp.Item("isk_isk6_uygulama"), 0)
                Me.isk_isk6_yuzde = IfDBNull(drTemp.Item("isk_isk6_yuzde"), 0)
                Me.isk_mas1_aciklama = IfDBNull(drTemp.Item("isk_mas1_aciklama"), "")
                Me.isk_mas1_uygulama = IfDBNull(drTemp.Item("isk_mas1_uygulama"), 0)
                Me.isk_mas1_yuzde = IfDBNull(drTemp.Item("isk_mas1_yuzde"), 0)
                Me.isk_mas2_aciklama = IfDBNull(drTemp.Item("isk_mas2_aciklama"), "")
                Me.isk_mas2_uygulama = IfDBNull(drTemp.Item("isk_mas2_uygulama"), 0)
                Me.isk_mas2_yuzde = IfDBNull(drTemp.Item("isk_mas2_yuzde"), 0)
                Me.isk_mas3_aciklama = IfDBNull(drTemp.Item("isk_mas3_aciklama"), "")
                Me.isk_mas3_uygulama = IfDBNull(drTemp.Item("isk_mas3_uygulama"), 0)
                Me.isk_mas3_yuzde = IfDBNull(drTemp.Item("isk_mas3_yuzde"), 0)
                Me.isk_mas4_aciklama = IfDBNull(drTemp.Item("isk_mas4_aciklama"), "")
                Me.isk_mas4_uygulama = IfDBNull(drTemp.Item("isk_mas4_uygulama"), 0)
                Me.isk_mas4_yuzde = IfDBNull(drTemp.Item("isk_mas4_yuzde"), 0)
            End If
            ' Set inside the Try after the read attempt, so it is True even when no server row
            ' matched and the fields were left unchanged.
            Select_Online = True
            Finally
            ' Closing the reader before StopDBConn matters: the connection is still busy while a
            ' data reader on it is open.
            If drTemp IsNot Nothing Then drTemp.Close()
            If bConnState = False Then StopDBConn()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Sends the current fields to the server inside the caller's transaction: an INSERT when
    ''' isk_RECno is 0, which then stores the new server key back into isk_RECno, otherwise an
    ''' UPDATE of that key. Errors are caught by the On Error handler, shown in a message box and
    ''' reported as False rather than thrown.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        ' With the unstructured handler, any runtime error below jumps to lblError, where the
        ' reader is closed and a connection opened here is stopped.
        On Error GoTo lblError
        Dim cmdTemp As New SqlClient.SqlCommand
        Dim drTemp As SqlClient.SqlDataReader
        Dim bConnState As Boolean

        Dim bUpdate As Boolean

        UploadToServer = False

        ' The local database is not touched in this method, but a closed local connection still
        ' aborts the upload with a message and False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnState = True
        End If

        With cmdTemp

            .Connection = dbConn
            ' The caller's SqlTransaction is attached to every statement below, so the INSERT, the
            ' key copy and the key read commit or roll back together under the caller's control.
            .Transaction = trans

            bUpdate = True

            ' bUpdate ends up True exactly when isk_RECno is 0, and a True value selects the
            ' INSERT branch below; the earlier assignment of True has no effect.
            If Me.isk_RECno = 0 Then
                bUpdate = True
            Else
                bUpdate = False
            End If

            If bUpdate = True Then
                'INSERT
                With cmdTemp
                    ' isk_RECno is left out of the column list because the server assigns it, as
                    ' the @@IDENTITY statements below rely on. Creator and last-update user both
                    ' become glb_User_no and both dates become the server's GETDATE(), regardless
                    ' of what the create and lastup fields hold.
                    .CommandText = "INSERT INTO STOK_CARI_ISKONTO_TANIMLARI (isk_RECid_DBCno,isk_RECid_RECno,isk_SpecRecno,isk_iptal,isk_fileid,isk_hidden,isk_kilitli, " & _
                                  "isk_degisti,isk_checksum,isk_create_user,isk_create_date,isk_lastup_user,isk_lastup_date,isk_special1, " & _
                                  "isk_special2,isk_special3,isk_stok_kod,isk_cari_kod,isk_isim,isk_uygulama_odeme_plani,isk_bedelsiz_referans_miktar, " & _
                                  "isk_isk1_aciklama,isk_isk1_uygulama,isk_isk1_yuzde,isk_isk2_aciklama,isk_isk2_uygulama,isk_isk2_yuzde,isk_isk3_aciklama, " & _
                                  "isk_isk3_uygulama,isk_isk3_yuzde,isk_isk4_aciklama,isk_isk4_uygulama,isk_isk4_yuzde,isk_isk5_aciklama,isk_isk5_uygulama, " & _
                                  "isk_isk5_yuzde,isk_isk6_aciklama,isk_isk6_uygulama,isk_isk6_yuzde,isk_mas1_aciklama,isk_mas1_uygulama,isk_mas1_yuzde, " & _
                                  "isk_mas2_aciklama,isk_mas2_uygulama,isk_mas2_yuzde,isk_mas3_aciklama,isk_mas3_uygulama,isk_mas3_yuzde,isk_mas4_aciklama, " & _
                                  "isk_mas4_uygulama,isk_mas4_yuzde) VALUES (" & isk_RECid_DBCno & "," & isk_RECid_RECno & "," & _
                                  isk_SpecRecno & "," & isk_iptal & "," & isk_fileid & "," & isk_hidden & "," & _
                                  isk_kilitli & "," & isk_degisti & "," & isk_checksum & "," & glb_User_no & ", GETDATE()," & _
                                  glb_User_no & ",GETDATE(),'" & Replace(Trim(isk_special1), "'", " ") & "','" & Replace(Trim(isk_special2), "'", " ") & "','" & _
                                  Replace(Trim(isk_special3), "'", " ") & "','" & Replace(Trim(isk_stok_kod), "'", " ") & "','" & Replace(Trim(isk_cari_kod), "'", " ") & "','" & _
                                  Replace(Trim(isk_isim), "'", " ") & "'," & isk_uygulama_odeme_plani & ", " & CommaToPoint(isk_bedelsiz_referans_miktar) & ",'" & _
                                  Replace(Trim(isk_isk1_aciklama), "'", " ") & "'," & isk_isk1_uygulama & "," & CommaToPoint(isk_isk1_yuzde) & ",'" & _
                                  Replace(Trim(isk_isk2_aciklama), "'", " ") & "'," & isk_isk2_uygulama & "," & CommaToPoint(isk_isk2_yuzde) & ",'" & _
                                  Replace(Trim(isk_isk3_aciklama), "'", " ") & "'," & isk_isk3_uygulama & "," & CommaToPoint(isk_isk3_yuzde) & ", '" & _
                                  Replace(Trim(isk_isk4_aciklama), "'", " ") & "'," & isk_isk4_uygulama & "," & CommaToPoint(isk_isk4_yuzde) & ",'" & _
                                  Replace(Trim(isk_isk5_aciklama), "'", " ") & "'," & isk_isk5_uygulama & "," & CommaToPoint(isk_isk5_yuzde) & ",'" & _
                                  Replace(Trim(isk_isk6_aciklama), "'", " ") & "'," & isk_isk6_uygulama & "," & CommaToPoint(isk_isk6_yuzde) & ",'" & _
                                  Replace(Trim(isk_mas1_aciklama), "'", " ") & "', " & isk_mas1_uygulama & "," & CommaToPoint(isk_mas1_yuzde) & ",'" & _
                                  Replace(Trim(isk_mas2_aciklama), "'", " ") & "'," & isk_mas2_uygulama & "," & CommaToPoint(isk_mas2_yuzde) & ",'" & _
                                  Replace(Trim(isk_mas3_aciklama), "'", " ") & "'," & isk_mas3_uygulama & "," & CommaToPoint(isk_mas3_yuzde) & ",'" & _
                                  Replace(Trim(isk_mas4_aciklama), "'", " ") & "'," & isk_mas4_uygulama & ", " & CommaToPoint(isk_mas4_yuzde) & " )"
                    .ExecuteNonQuery()
                    '***UPDATE ID VALUE
                    .CommandText = "UPDATE STOK_CARI_ISKONTO_TANIMLARI SET isk_RECid_RECno=isk_RECno WHERE isk_RECno=@@IDENTITY"
                    .ExecuteNonQuery()
                    '***GET ID VALUE
                    .CommandText = "select @@IDENTITY as RECid"
                    drTemp = .ExecuteReader
                    If drTemp.Read() = True Then
                        ' Writing the server key back is what makes a second UploadToServer on the
                        ' same instance take the UPDATE branch instead of inserting a duplicate.
                        Me.isk_RECno = drTemp.Item("RECid")
                    End If

                    drTemp.Close()
                End With
            Else
                'UPDATE
                With cmdTemp
                    ' isk_create_date is not in the SET list, so the server keeps its original
                    ' creation date, while isk_lastup_date is always set to the server's GETDATE()
                    ' and the other fields are taken as they are.
                    .CommandText = "UPDATE STOK_CARI_ISKONTO_TANIMLARI SET isk_RECid_DBCno = " & isk_RECid_DBCno & _
                                  ",isk_RECid_RECno = " & isk_RECid_RECno & ",isk_SpecRecno = " & isk_SpecRecno & _
                                  ",isk_iptal = " & isk_iptal & ",isk_fileid = " & isk_fileid & ",isk_hidden = " & isk_hidden & ",isk_kilitli = " & isk_kilitli & _
                                  ",isk_degisti = " & isk_degisti & ",isk_checksum = " & isk_checksum & _
                                  ",isk_create_user = " & isk_create_user & ",isk_lastup_user = " & isk_lastup_user & _
                                  ",isk_lastup_date = GETDATE(),isk_special1 = '" & Replace(Trim(isk_special1), "'", " ") & "',isk_special2 = '" & Replace(Trim(isk_special2), "'", " ") & _
                                  "',isk_special3 = '" & Replace(Trim(isk_special3), "'", " ") & "',isk_stok_kod = '" & Replace(Trim(isk_stok_kod), "'", " ") & _
                                  "',isk_cari_kod = '" & Replace(Trim(isk_cari_kod), "'", " ") & "',isk_isim = '" & Replace(Trim(isk_isim), "'", " ") & _
                                  "',isk_uygulama_odeme_plani = " & isk_uygulama_odeme_plani & ",isk_bedelsiz_referans_miktar = " & CommaToPoint(isk_bedelsiz_referans_miktar) & _
                                  ",isk_isk1_aciklama = '" & Replace(Trim(isk_isk1_aciklama), "'", " ") & "',isk_isk1_uygulama = " & isk_isk1_uygulama & ",isk_isk1_yuzde = " & CommaToPoint(isk_isk1_yuzde) & _
                                  ",isk_isk2_aciklama = '" & Replace(Trim(isk_isk2_aciklama), "'", " ") & "',isk_isk2_uygulama = " & isk_isk2_uygulama & ",isk_isk2_yuzde = " & CommaToPoint(isk_isk2_yuzde) & _
                                  ",isk_isk3_aciklama = '" & Replace(Trim(isk_isk3_aciklama), "'", " ") & "',isk_isk3_uygulama = " & isk_isk3_uygulama & ",isk_isk3_yuzde = " & CommaToPoint(isk_isk3_yuzde) & _
                                  ",isk_isk4_aciklama = '" & Replace(Trim(isk_isk4_aciklama), "'", " ") & "',isk_isk4_uygulama = " & isk_isk4_uygulama & ",isk_isk4_yuzde = " & CommaToPoint(isk_isk4_yuzde) & _
                                  ",isk_isk5_aciklama = '" & Replace(Trim(isk_isk5_aciklama), "'", " ") & "',isk_isk5_uygulama = " & isk_isk5_uygulama & ",isk_isk5_yuzde = " & CommaToPoint(isk_isk5_yuzde) & _
                                  ",isk_isk6_aciklama = '" & Replace(Trim(isk_isk6_aciklama), "'", " ") & "',isk_isk6_uygulama = " & isk_isk6_uygulama & ",isk_isk6_yuzde = " & CommaToPoint(isk_isk6_yuzde) & _
                                  ",isk_mas1_aciklama = '" & Replace(Trim(isk_mas1_aciklama), "'", " ") & "',isk_mas1_uygulama = " & isk_mas1_uygulama & ",isk_mas1_yuzde = " & CommaToPoint(isk_mas1_yuzde) & _
                                  ",isk_mas2_aciklama = '" & Replace(Trim(isk_mas2_aciklama), "'", " ") & "',isk_mas2_uygulama = " & isk_mas2_uygulama & ",isk_mas2_yuzde = " & CommaToPoint(isk_mas2_yuzde) & _
                                  ",isk_mas3_aciklama = '" & Replace(Trim(isk_mas3_aciklama), "'", " ") & "',isk_mas3_uygulama = " & isk_mas3_uygulama & ",isk_mas3_yuzde = " & CommaToPoint(isk_mas3_yuzde) & _
                                  ",isk_mas4_aciklama = '" & Replace(Trim(isk_mas4_aciklama), "'", " ") & "',isk_mas4_uygulama = " & isk_mas4_uygulama & ",isk_mas4_yuzde = " & CommaToPoint(isk_mas4_yuzde) & _
                                  " WHERE isk_RECno = " & isk_RECno
                    .ExecuteNonQuery()
                End With
            End If

            ' Closes the connection only if this method opened it; with a caller-supplied
            ' transaction the caller normally already holds it open, so bConnState is True and
            ' nothing is closed.
            If bConnState = False Then StopDBConn()

            UploadToServer = True
            ' Leaves before the lblError label so a successful run never falls into the error
            ' code.
            Exit Function
        End With
' On any runtime error the result is False and the error number and description are shown; the
' transaction is not rolled back here, so that decision stays with the caller.
lblError:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' drTemp is only assigned in the INSERT branch, so it is tested for Nothing before its
        ' IsClosed state is read.
        If Not drTemp Is Nothing AndAlso Not drTemp.IsClosed Then drTemp.Close()
        If bConnState = False Then StopDBConn()

    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes: full reload (local table
    ''' emptied first), resume (only server keys above the local maximum), or changed-only
    ''' (bOnlyModified, rows whose isk_lastup_date is not older than the newest local one). Progress
    ''' is published through glb_ProsesMaxRecord and glb_ProsesActiveRecord, and glb_ProsesCanceled
    ''' stops the loop early, after which the result is still True.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        Dim cmdTemp As New SqlClient.SqlCommand
        Dim drTemp As SqlClient.SqlDataReader
        Dim cmdLocal As New SqlCeCommand
        Dim drLocal As SqlCeDataReader
        Dim bInsert As Boolean
        Dim cmdSelect As New SqlCeCommand
        Dim bConnState As Boolean

        Download_All_FromServer = False

        ' Same connection ownership rule as the other server methods: bConnState records whether
        ' the server connection was open on entry, and only a connection opened here is stopped at
        ' the end.
        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnState = True
        End If

        ''DELETE LOCAL RECORDS
        If bOnlyModified = False Then
            ' In full-reload and resume mode the local table is either emptied or used to extend
            ' sFilter; bKaldigiYerdenDevanEt has no effect when bOnlyModified is True.
            With cmdLocal
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' After this delete an empty sFilter means no local row can collide, which the
                    ' loop below uses to skip the per-row existence check.
                    .CommandText = "DELETE FROM STOK_CARI_ISKONTO_TANIMLARI"
                    .ExecuteNonQuery()
                Else
                    'KULLANICI ONCEKI KAYITLARI DEVAM ETTIRMEK ISTERSE
                    .CommandText = "SELECT MAX(isk_RECno) as MAX_RECno FROM STOK_CARI_ISKONTO_TANIMLARI WHERE 1=1 "
                    drLocal = .ExecuteReader
                    If drLocal.Read() = True Then
                        ' The highest local key becomes the lower bound of the server query: with
                        ' 120 as the local maximum the filter becomes "AND isk_RECno > 120" and
                        ' only rows 121 and up are fetched; an empty local table gives "> 0".
                        sFilter = sFilter & "AND isk_RECno > " & IfDBNull(drLocal.Item("MAX_RECno"), 0)
                    End If
                    drLocal.Close()
                    drLocal.Dispose()
                End If
                .Dispose()
            End With
        Else
            With cmdSelect
                .Connection = dbConnCE
                ' The current sFilter is applied to the local maximum too, so an existing filter
                ' narrows which local rows set the starting date.
                .CommandText = "SELECT MAX(isk_lastup_date) as MAX_EditDate FROM STOK_CARI_ISKONTO_TANIMLARI WHERE 1=1 " & sFilter
                drLocal = .ExecuteReader
                If drLocal.Read = True Then
                    If IsDBNull(drLocal.Item("MAX_EditDate")) = False Then
                        ' The comparison uses >=, so server rows stamped with exactly the newest
                        ' local date are fetched again; the existence check in the loop turns
                        ' those into updates rather than duplicate inserts.
                        sFilter = sFilter & " AND isk_lastup_date>=" & SQLDateTime(drLocal.Item("MAX_EditDate")) & " "
                    End If
                End If
                drLocal.Close()
                drLocal.Dispose()
                .Dispose()
            End With
        End If

        ''INSERT NEW RECORDS
        With cmdTemp
            .Connection = dbConn
            ' The count uses the same filter as the data query below, so glb_ProsesMaxRecord
            ' matches the number of rows the loop can process unless the server table changes in
            ' between.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_CARI_ISKONTO_TANIMLARI WHERE 1=1 " & sFilter

            drTemp = .ExecuteReader
            ' Both progress counters are reset before the count is read, so if the count query
            ' returns no row the maximum stays 0.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If drTemp.Read = True Then
                glb_ProsesMaxRecord = IfDBNull(drTemp.Item("ToplamKayit"), 0)
            End If
            drTemp.Close()

            ' NOLOCK reads the server table without waiting on locks held by other sessions;
            ' bTransfer is not selected, so every row written locally gets this instance's current
            ' bTransfer value.
            .CommandText = "SELECT isk_RECno, isk_RECid_DBCno,isk_RECid_RECno,isk_SpecRecno,isk_iptal,isk_fileid,isk_hidden,isk_kilitli," & _
                            " isk_degisti,isk_checksum,isk_create_user,isk_create_date,isk_lastup_user,isk_lastup_date,isk_special1," & _
                            " isk_special2,isk_special3,isk_stok_kod,isk_cari_kod,isk_isim,isk_uygulama_odeme_plani,isk_bedelsiz_referans_miktar," & _
                            " isk_isk1_aciklama,isk_isk1_uygulama,isk_isk1_yuzde,isk_isk2_aciklama,isk_isk2_uygulama,isk_isk2_yuzde,isk_isk3_aciklama," & _
                            " isk_isk3_uygulama,isk_isk3_yuzde,isk_isk4_aciklama,isk_isk4_uygulama,isk_isk4_yuzde,isk_isk5_aciklama,isk_isk5_uygulama," & _
                            " isk_isk5_yuzde,isk_isk6_aciklama,isk_isk6_uygulama,isk_isk6_yuzde,isk_mas1_aciklama,isk_mas1_uygulama,isk_mas1_yuzde," & _
                            " isk_mas2_aciklama,isk_mas2_uygulama,isk_mas2_yuzde,isk_mas3_aciklama,isk_mas3_uygulama,isk_mas3_yuzde,isk_mas4_aciklama," & _
                            " isk_mas4_uygulama,isk_mas4_yuzde" & _
                            " FROM STOK_CARI_ISKONTO_TANIMLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            ' Changed-only downloads come in update-date order and other modes in key order; in
            ' resume mode the key order means that after a cancel the local maximum again marks
            ' where the next resume starts.
            If bOnlyModified = True Then
                .CommandText = .CommandText & "  ORDER BY isk_lastup_date,isk_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY isk_RECno "
            End If

            drTemp = .ExecuteReader
            Try
            ' Each iteration overwrites every shared field with one server row and then writes the
            ' fields to the local table, so after the loop the instance holds the last row read.
            While drTemp.Read = True
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                ' isk_RECno is copied from the server and is nonzero for server rows, so
                ' Insert_Local keeps it instead of generating a local number.
                isk_RECno = IfDBNull(drTemp.Item("isk_RECno"), 0)
                isk_RECid_DBCno = IfDBNull(drTemp.Item("isk_RECid_DBCno"), 0)
                isk_RECid_RECno = IfDBNull(drTemp.Item("isk_RECid_RECno"), 0)
                isk_SpecRecno = IfDBNull(drTemp.Item("isk_SpecRecno"), 0)
                isk_iptal = IfDBNull(drTemp.Item("isk_iptal"), 0)
                isk_fileid = IfDBNull(drTemp.Item("isk_fileid"), 0)
                isk_hidden = IfDBNull(drTemp.Item("isk_hidden"), 0)
                isk_kilitli = IfDBNull(drTemp.Item("isk_kilitli"), 0)
                isk_degisti = IfDBNull(drTemp.Item("isk_degisti"), 0)
                isk_checksum = IfDBNull(drTemp.Item("isk_checksum"), 0)
                isk_create_user = IfDBNull(drTemp.Item("isk_create_user"), 0)
                isk_create_date = IfDBNull(drTemp.Item("isk_create_date"), #1/1/1900#)
                isk_lastup_user = IfDBNull(drTemp.Item("isk_lastup_user"), 0)
                isk_lastup_date = IfDBNull(drTemp.Item("isk_lastup_date"), #1/1/1900#)
                ' Apostrophes are replaced here as well as in Insert_Local and Update_Local; the
                ' second replacement finds nothing left to change.
                isk_special1 = Replace(IfDBNull(drTemp.Item("isk_special1"), ""), "'", " ")
                isk_special2 = Replace(IfDBNull(drTemp.Item("isk_special2"), ""), "'", " ")
                isk_special3 = Replace(IfDBNull(drTemp.Item("isk_special3"), ""), "'", " ")
                isk_stok_kod = Replace(IfDBNull(drTemp.Item("isk_stok_kod"), ""), "'", " ")
                isk_cari_kod = Replace(IfDBNull(drTemp.Item("isk_cari_kod"), ""), "'", " ")
                isk_isim = Replace(IfDBNull(drTemp.Item("isk_isim"), ""), "'", " ")
                isk_uygulama_odeme_plani = IfDBNull(drTemp.Item("isk_uygulama_odeme_plani"), 0)
                isk_bedelsiz_referans_miktar = IfDBNull(drTemp.Item("isk_bedelsiz_referans_miktar"), 0)
                isk_isk1_aciklama = Replace(IfDBNull(drTemp.Item("isk_isk1_aciklama"), ""), "'", " ")
                isk_isk1_uygulama = IfDBNull(drTemp.Item("isk_isk1_uygulama"), 0)
                isk_isk1_yuzde = IfDBNull(drTemp.Item("isk_isk1_yuzde"), 0)
                isk_isk2_aciklama = Replace(IfDBNull(drTemp.Item("isk_isk2_aciklama"), ""), "'", " ")
                isk_isk2_uygulama = IfDBNull(drTemp.Item("isk_isk2_uygulama"), 0)
                isk_isk2_yuzde = IfDBNull(drTemp.Item("isk_isk2_yuzde"), 0)
                isk_isk3_aciklama = Replace(IfDBNull(drTemp.Item("isk_isk3_aciklama"), ""), "'", " ")
                isk_isk3_uygulama = IfDBNull(drTemp.Item("isk_isk3_uygulama"), 0)
                isk_isk3_yuzde = IfDBNull(drTemp.Item("isk_isk3_yuzde"), 0)
                isk_isk4_aciklama = Replace(IfDBNull(drTemp.Item("isk_isk4_aciklama"), ""), "'", " ")
                isk_isk4_uygulama = IfDBNull(drTemp.Item("isk_isk4_uygulama"), 0)
                isk_isk4_yuzde = IfDBNull(drTemp.Item("isk_isk4_yuzde"), 0)
                isk_isk5_aciklama = Replace(IfDBNull(drTemp.Item("isk_isk5_aciklama"), ""), "'", " ")
                isk_isk5_uygulama = IfDBNull(drTemp.Item("isk_isk5_uygulama"), 0)
                isk_isk5_yuzde = IfDBNull(drTemp.Item("isk_isk5_yuzde"), 0)
                isk_isk6_aciklama = Replace(IfDBNull(drTemp.Item("isk_isk6_aciklama"), ""), "'", " ")
                isk_isk6_uygulama = IfDBNull(drTemp.Item("isk_isk6_uygulama"), 0)
                isk_isk6_yuzde = IfDBNull(drTemp.Item("isk_isk6_yuzde"), 0)
                isk_mas1_aciklama = Replace(IfDBNull(drTemp.Item("isk_mas1_aciklama"), ""), "'", " ")
                isk_mas1_uygulama = IfDBNull(drTemp.Item("isk_mas1_uygulama"), 0)
                isk_mas1_yuzde = IfDBNull(drTemp.Item("isk_mas1_yuzde"), 0)
                isk_mas2_aciklama = Replace(IfDBNull(drTemp.Item("isk_mas2_aciklama"), ""), "'", " ")
                isk_mas2_uygulama = IfDBNull(drTemp.Item("isk_mas2_uygulama"), 0)
                isk_mas2_yuzde = IfDBNull(drTemp.Item("isk_mas2_yuzde"), 0)
                isk_mas3_aciklama = Replace(IfDBNull(drTemp.Item("isk_mas3_aciklama"), ""), "'", " ")
                isk_mas3_uygulama = IfDBNull(drTemp.Item("isk_mas3_uygulama"), 0)
                isk_mas3_yuzde = IfDBNull(drTemp.Item("isk_mas3_yuzde"), 0)
                isk_mas4_aciklama = Replace(IfDBNull(drTemp.Item("isk_mas4_aciklama"), ""), "'", " ")
                isk_mas4_uygulama = IfDBNull(drTemp.Item("isk_mas4_uygulama"), 0)
                isk_mas4_yuzde = IfDBNull(drTemp.Item("isk_mas4_yuzde"), 0)

                ' sFilter is empty only in full-reload mode without a preset filter, where the
                ' table was just emptied, so each row is inserted without checking for a local
                ' copy.
                If sFilter = "" Then
                    'ALL RECORDS ARE BEING DELETED EARLIER, INSERT DIRECTLY
                    Insert_Local()
                Else
                    bInsert = True
                    cmdLocal = New SqlCeCommand
                    With cmdLocal
                        .Connection = dbConnCE
                        ' With any filter present the local table may already hold the key
                        ' (resume, changed-only, or a filter set by the caller), so the row is
                        ' looked up first to choose between Update_Local and Insert_Local.
                        .CommandText = "SELECT isk_RECno FROM STOK_CARI_ISKONTO_TANIMLARI WHERE isk_RECno=" & isk_RECno
                        drLocal = .ExecuteReader()
                        If drLocal.Read() Then
                            bInsert = False
                        End If
                        drLocal.Close()
                        drLocal.Dispose()
                        .Dispose()
                    End With

                    ' An existing local row is overwritten column by column with the server
                    ' values; a missing one is inserted with the server key.
                    If bInsert = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If

                ' Lets the window process pending messages between rows so progress can be shown
                ' and a cancel can set glb_ProsesCanceled during a long download.
                System.Windows.Forms.Application.DoEvents()

                ' Cancelling leaves the rows copied so far in place and still reaches the True
                ' result below.
                If glb_ProsesCanceled = True Then Exit While
            End While
            Catch
                ' Any error while reading or writing a row closes the server reader and a
                ' connection opened here, then rethrows the same exception to the caller; rows
                ' already written locally stay.
                If Not drTemp.IsClosed Then drTemp.Close()
                If bConnState = False Then StopDBConn()
                Throw
            End Try
            drTemp.Close()

            ' True is also returned after a cancel, so callers cannot tell a complete download
            ' from an interrupted one by this result alone.
            Download_All_FromServer = True
            If bConnState = False Then StopDBConn()
        End With
    End Function

    ''' <summary>
    ''' Drops the local table if it exists and does nothing when the local connection is closed or
    ''' the table is absent, so calling it twice is harmless.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmdTemp As New SqlCeCommand
        Dim drTable As SqlCeDataReader
        Dim bExists As Boolean

        bExists = False

        With cmdTemp
            .Connection = dbConnCE
            ' INFORMATION_SCHEMA.TABLES returns one row per matching table, so a successful Read
            ' means the table exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_CARI_ISKONTO_TANIMLARI'"
            drTable = .ExecuteReader()
            If drTable.Read() = True Then bExists = True
            drTable.Close()
            drTable.Dispose()
            .Dispose()
        End With

        If bExists = True Then
            cmdTemp = New SqlCeCommand

            With cmdTemp
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_CARI_ISKONTO_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets every field except bTransfer to its default (bTransfer stays at the Int64 default of 0)
    ''' and clears sFilter, then makes sure the local table exists unless bNoControl is True or the
    ''' local connection is closed.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        'Eğer dışarda açık bir NULL Table QUERY i varsa _
        'New Sub ını nocontrol parametresi True olarak çağırmalı _
        'açık bir nulltable işlemi yoksa normal çağırmalı, _ 
        'eğer tablo yoksa kendisi yaratıyor.

        Me.isk_RECno = 0
        Me.isk_RECid_DBCno = 0
        Me.isk_RECid_RECno = 0
        Me.isk_SpecRecno = 0
        Me.isk_iptal = 0
        Me.isk_fileid = 0
        Me.isk_hidden = 0
        Me.isk_kilitli = 0
        Me.isk_degisti = 0
        Me.isk_checksum = 0
        Me.isk_create_user = 0
        Me.isk_create_date = #1/1/1900#
        Me.isk_lastup_user = 0
        Me.isk_lastup_date = #1/1/1900#
        Me.isk_special1 = ""
        Me.isk_special2 = ""
        Me.isk_special3 = ""
        Me.isk_stok_kod = ""
        Me.isk_cari_kod = ""
        Me.isk_isim = ""
        Me.isk_uygulama_odeme_plani = 0
        Me.isk_bedelsiz_referans_miktar = 0
        Me.isk_isk1_aciklama = ""
        Me.isk_isk1_uygulama = 0
        Me.isk_isk1_yuzde = 0
        Me.isk_isk2_aciklama = ""
        Me.isk_isk2_uygulama = 0
        Me.isk_isk2_yuzde = 0
        Me.isk_isk3_aciklama = ""
        Me.isk_isk3_uygulama = 0
        Me.isk_isk3_yuzde = 0
        Me.isk_isk4_aciklama = ""
        Me.isk_isk4_uygulama = 0
        Me.isk_isk4_yuzde = 0
        Me.isk_isk5_aciklama = ""
        Me.isk_isk5_uygulama = 0
        Me.isk_isk5_yuzde = 0
        Me.isk_isk6_aciklama = ""
        Me.isk_isk6_uygulama = 0
        Me.isk_isk6_yuzde = 0
        Me.isk_mas1_aciklama = ""
        Me.isk_mas1_uygulama = 0
        Me.isk_mas1_yuzde = 0
        Me.isk_mas2_aciklama = ""
        Me.isk_mas2_uygulama = 0
        Me.isk_mas2_yuzde = 0
        Me.isk_mas3_aciklama = ""
        Me.isk_mas3_uygulama = 0
        Me.isk_mas3_yuzde = 0
        Me.isk_mas4_aciklama = ""
        Me.isk_mas4_uygulama = 0
        Me.isk_mas4_yuzde = 0

        ' Clearing sFilter here is its only reset, so a fresh instance is the way to start a
        ' download without a filter from an earlier call.
        Me.sFilter = ""

        ' The table check below opens its own reader on dbConnCE, which the existing comment above
        ' says must be skipped while the caller has a query of its own open.
        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmdTemp As New SqlCeCommand
        Dim drTable As SqlCeDataReader
        Dim bExists As Boolean

        bExists = False
        With cmdTemp
            .Connection = dbConnCE
            ' Same existence query as DropTable; only when it returns no row is CreateTable_Local
            ' run, so the CREATE TABLE never runs against an existing table.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_CARI_ISKONTO_TANIMLARI'"
            drTable = .ExecuteReader()
            If drTable.Read() = True Then bExists = True
            drTable.Close()
            drTable.Dispose()
            .Dispose()
        End With

        If bExists = False Then
            Me.CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        ' If building the text raises an error, the handler below shows it and returns sQuery
        ' instead of the partly built text.
        On Error GoTo ErrorLabel
        Dim sQuery As String = ""

        ' A zero key produces three lines: the INSERT (creator and dates from glb_User_no and
        ' GETDATE(), as in UploadToServer), the copy of the new identity into isk_RECid_RECno, and
        ' SELECT @isk_RECno=@@IDENTITY; the batch order matters because @@IDENTITY must still
        ' refer to this INSERT when the last two lines run.
        If Me.isk_RECno = 0 Then
            'INSERT
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO STOK_CARI_ISKONTO_TANIMLARI (isk_RECid_DBCno,isk_RECid_RECno,isk_SpecRecno,isk_iptal,isk_fileid,isk_hidden,isk_kilitli, " & _
                          "isk_degisti,isk_checksum,isk_create_user,isk_create_date,isk_lastup_user,isk_lastup_date,isk_special1, " & _
                          "isk_special2,isk_special3,isk_stok_kod,isk_cari_kod,isk_isim,isk_uygulama_odeme_plani,isk_bedelsiz_referans_miktar, " & _
                          "isk_isk1_aciklama,isk_isk1_uygulama,isk_isk1_yuzde,isk_isk2_aciklama,isk_isk2_uygulama,isk_isk2_yuzde,isk_isk3_aciklama, " & _
                          "isk_isk3_uygulama,isk_isk3_yuzde,isk_isk4_aciklama,isk_isk4_uygulama,isk_isk4_yuzde,isk_isk5_aciklama,isk_isk5_uygulama, " & _
                          "isk_isk5_yuzde,isk_isk6_aciklama,isk_isk6_uygulama,isk_isk6_yuzde,isk_mas1_aciklama,isk_mas1_uygulama,isk_mas1_yuzde, " & _
                          "isk_mas2_aciklama,isk_mas2_uygulama,isk_mas2_yuzde,isk_mas3_aciklama,isk_mas3_uygulama,isk_mas3_yuzde,isk_mas4_aciklama, " & _
                          "isk_mas4_uygulama,isk_mas4_yuzde) VALUES (" & Me.isk_RECid_DBCno & "," & Me.isk_RECid_RECno & "," & _
                          Me.isk_SpecRecno & "," & Me.isk_iptal & "," & Me.isk_fileid & "," & Me.isk_hidden & "," & _
                          Me.isk_kilitli & "," & Me.isk_degisti & "," & Me.isk_checksum & "," & glb_User_no & ", GETDATE()," & _
                          glb_User_no & ",GETDATE(),'" & Replace(Trim(Me.isk_special1), "'", " ") & "','" & Replace(Trim(Me.isk_special2), "'", " ") & "','" & _
                          Replace(Trim(Me.isk_special3), "'", " ") & "','" & Replace(Trim(Me.isk_stok_kod), "'", " ") & "','" & Replace(Trim(Me.isk_cari_kod), "'", " ") & "','" & _
                          Replace(Trim(Me.isk_isim), "'", " ") & "'," & Me.isk_uygulama_odeme_plani & ", " & CommaToPoint(Me.isk_bedelsiz_referans_miktar) & ",'" & _
                          Replace(Trim(Me.isk_isk1_aciklama), "'", " ") & "'," & Me.isk_isk1_uygulama & "," & CommaToPoint(Me.isk_isk1_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_isk2_aciklama), "'", " ") & "'," & Me.isk_isk2_uygulama & "," & CommaToPoint(Me.isk_isk2_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_isk3_aciklama), "'", " ") & "'," & Me.isk_isk3_uygulama & "," & CommaToPoint(Me.isk_isk3_yuzde) & ", '" & _
                          Replace(Trim(Me.isk_isk4_aciklama), "'", " ") & "'," & Me.isk_isk4_uygulama & "," & CommaToPoint(Me.isk_isk4_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_isk5_aciklama), "'", " ") & "'," & Me.isk_isk5_uygulama & "," & CommaToPoint(Me.isk_isk5_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_isk6_aciklama), "'", " ") & "'," & Me.isk_isk6_uygulama & "," & CommaToPoint(Me.isk_isk6_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_mas1_aciklama), "'", " ") & "', " & Me.isk_mas1_uygulama & "," & CommaToPoint(Me.isk_mas1_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_mas2_aciklama), "'", " ") & "'," & Me.isk_mas2_uygulama & "," & CommaToPoint(Me.isk_mas2_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_mas3_aciklama), "'", " ") & "'," & Me.isk_mas3_uygulama & "," & CommaToPoint(Me.isk_mas3_yuzde) & ",'" & _
                          Replace(Trim(Me.isk_mas4_aciklama), "'", " ") & "'," & Me.isk_mas4_uygulama & ", " & CommaToPoint(Me.isk_mas4_yuzde) & " )" & vbNewLine

            '***UPDATE ID VALUE
            UploadToServerQuery = UploadToServerQuery & "UPDATE STOK_CARI_ISKONTO_TANIMLARI SET isk_RECid_RECno=isk_RECno WHERE isk_RECno=@@IDENTITY" & vbNewLine
            '***GET ID VALUE
            UploadToServerQuery = UploadToServerQuery & "SELECT @isk_RECno=@@IDENTITY" & vbNewLine
        Else
            'UPDATE
            UploadToServerQuery = "UPDATE STOK_CARI_ISKONTO_TANIMLARI SET isk_RECid_DBCno = " & Me.isk_RECid_DBCno & _
                          ",isk_RECid_RECno = " & Me.isk_RECid_RECno & ",isk_SpecRecno = " & Me.isk_SpecRecno & _
                          ",isk_iptal = " & Me.isk_iptal & ",isk_fileid = " & Me.isk_fileid & ",isk_hidden = " & Me.isk_hidden & ",isk_kilitli = " & Me.isk_kilitli & _
                          ",isk_degisti = " & Me.isk_degisti & ",isk_checksum = " & Me.isk_checksum & _
                          ",isk_create_user = " & Me.isk_create_user & ",isk_lastup_user = " & Me.isk_lastup_user & _
                          ",isk_lastup_date = GETDATE(),isk_special1 = '" & Replace(Trim(Me.isk_special1), "'", " ") & "',isk_special2 = '" & Replace(Trim(Me.isk_special2), "'", " ") & _
                          "',isk_special3 = '" & Replace(Trim(Me.isk_special3), "'", " ") & "',isk_stok_kod = '" & Replace(Trim(Me.isk_stok_kod), "'", " ") & _
                          "',isk_cari_kod = '" & Replace(Trim(Me.isk_cari_kod), "'", " ") & "',isk_isim = '" & Replace(Trim(Me.isk_isim), "'", " ") & _
                          "',isk_uygulama_odeme_plani = " & Me.isk_uygulama_odeme_plani & ",isk_bedelsiz_referans_miktar = " & CommaToPoint(Me.isk_bedelsiz_referans_miktar) & _
                          ",isk_isk1_aciklama = '" & Replace(Trim(Me.isk_isk1_aciklama), "'", " ") & "',isk_isk1_uygulama = " & Me.isk_isk1_uygulama & ",isk_isk1_yuzde = " & CommaToPoint(Me.isk_isk1_yuzde) & _
                          ",isk_isk2_aciklama = '" & Replace(Trim(Me.isk_isk2_aciklama), "'", " ") & "',isk_isk2_uygulama = " & Me.isk_isk2_uygulama & ",isk_isk2_yuzde = " & CommaToPoint(Me.isk_isk2_yuzde) & _
                          ",isk_isk3_aciklama = '" & Replace(Trim(Me.isk_isk3_aciklama), "'", " ") & "',isk_isk3_uygulama = " & Me.isk_isk3_uygulama & ",isk_isk3_yuzde = " & CommaToPoint(Me.isk_isk3_yuzde) & _
                          ",isk_isk4_aciklama = '" & Replace(Trim(Me.isk_isk4_aciklama), "'", " ") & "',isk_isk4_uygulama = " & Me.isk_isk4_uygulama & ",isk_isk4_yuzde = " & CommaToPoint(Me.isk_isk4_yuzde) & _
                          ",isk_isk5_aciklama = '" & Replace(Trim(Me.isk_isk5_aciklama), "'", " ") & "',isk_isk5_uygulama = " & Me.isk_isk5_uygulama & ",isk_isk5_yuzde = " & CommaToPoint(Me.isk_isk5_yuzde) & _
                          ",isk_isk6_aciklama = '" & Replace(Trim(Me.isk_isk6_aciklama), "'", " ") & "',isk_isk6_uygulama = " & Me.isk_isk6_uygulama & ",isk_isk6_yuzde = " & CommaToPoint(Me.isk_isk6_yuzde) & _
                          ",isk_mas1_aciklama = '" & Replace(Trim(Me.isk_mas1_aciklama), "'", " ") & "',isk_mas1_uygulama = " & Me.isk_mas1_uygulama & ",isk_mas1_yuzde = " & CommaToPoint(Me.isk_mas1_yuzde) & _
                          ",isk_mas2_aciklama = '" & Replace(Trim(Me.isk_mas2_aciklama), "'", " ") & "',isk_mas2_uygulama = " & Me.isk_mas2_uygulama & ",isk_mas2_yuzde = " & CommaToPoint(Me.isk_mas2_yuzde) & _
                          ",isk_mas3_aciklama = '" & Replace(Trim(Me.isk_mas3_aciklama), "'", " ") & "',isk_mas3_uygulama = " & Me.isk_mas3_uygulama & ",isk_mas3_yuzde = " & CommaToPoint(Me.isk_mas3_yuzde) & _
                          ",isk_mas4_aciklama = '" & Replace(Trim(Me.isk_mas4_aciklama), "'", " ") & "',isk_mas4_uygulama = " & Me.isk_mas4_uygulama & ",isk_mas4_yuzde = " & CommaToPoint(Me.isk_mas4_yuzde) & _
                          " WHERE isk_RECno = " & Me.isk_RECno

            ' For an existing record the variable is set to the known key, so after either branch
            ' @isk_RECno holds the server key of this record; for key 77 the line reads "SELECT
            ' @isk_RECno=77".
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @isk_RECno=" & Me.isk_RECno & vbNewLine
        End If

        ' Leaves before ErrorLabel, returning the text accumulated in the function name.
        Exit Function

' Reached only through the On Error jump above; the error is shown in a message box rather than
' thrown.
ErrorLabel:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' The return value here is the local sQuery, which nothing in this method fills, not the
        ' text built so far.
        Return sQuery
    End Function
End Class
