Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' Holds one row of the ZIYARET_HAREKETLERI table as public fields and moves it between a local SQL
''' Server Compact table (dbConnCE) and a SQL Server table (dbConn). It does this through local
''' create/insert/update/delete/select methods, server read and upload methods, and a bulk download
''' that loops over server rows. All of these methods read and write the same fields, so every call
''' works on whatever row was last loaded or assigned.
''' </summary>
Public Class clsZIYARET_HAREKETLERI
    Implements IDisposable

    ''' <summary>
    ''' Row key used in every WHERE clause here. Zero means the row has not been stored yet:
    ''' Insert_Local then assigns the next local number, and UploadToServer and UploadToServerQuery
    ''' take their insert path.
    ''' </summary>
    Public zyrt_RECno As Long
    Public zyrt_RECid_DBCno As Integer
    ''' <summary>
    ''' On a server insert, the follow-up UPDATE sets this column equal to the new row's zyrt_RECno,
    ''' so a fresh server row refers to itself.
    ''' </summary>
    Public zyrt_RECid_RECno As Long
    Public zyrt_Spec_Rec_no As Long
    Public zyrt_iptal As Long
    Public zyrt_fileid As Integer
    Public zyrt_hidden As Long
    Public zyrt_kilitli As Long
    Public zyrt_degisti As Long
    Public zyrt_checksum As Long
    Public zyrt_create_user As Integer
    ''' <summary>
    ''' Dates default to 1900-01-01 in the constructor and in the Select fallbacks, so an unset date
    ''' is written as that value rather than as Date's minimum.
    ''' </summary>
    Public zyrt_create_date As Date
    Public zyrt_lastup_user As Integer
    Public zyrt_lastup_date As Date
    Public zyrt_special1 As String
    Public zyrt_special2 As String
    Public zyrt_special3 As String
    Public zyrt_firmano As Long
    Public zyrt_subeno As Long
    Public zyrt_bas_zamani As Date
    Public zyrt_bit_zamani As Date
    Public zyrt_CariKodu As String
    Public zyrt_PersonelKodu As String
    ''' <summary>
    ''' Written and read like the other numeric fields; the code here gives it no special meaning.
    ''' </summary>
    Public zyrt_tamamlandi_fl As Long
    Public zyrt_AdresNo As Long
    Public zyrt_Yetkili_ismi As String
    Public zyrt_Yetkili_soyismi As String
    Public zyrt_Aciklama As String
    Public zyrt_kodu As String
    Public zyrt_Sor_MrkKodu As String
    Public zyrt_ProjeKodu As String

    ''' <summary>
    ''' Stored only in the local table. Select_Local reads it, but the server statements neither
    ''' read nor write it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' SQL fragment appended right after "WHERE 1=1 " in the download queries, so each condition in
    ''' it must begin with AND. Download_All_FromServer appends to it and never clears it, so
    ''' conditions pile up over repeated calls on one instance.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Resets every field to its empty value. Assigning Nothing to a numeric field gives 0. Unless
    ''' bNoControl is True, it also makes sure the local table exists before the object is used.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        zyrt_RECno = 0
        zyrt_RECid_DBCno = Nothing
        zyrt_RECid_RECno = Nothing
        zyrt_Spec_Rec_no = Nothing
        zyrt_iptal = Nothing
        zyrt_fileid = Nothing
        zyrt_hidden = Nothing
        zyrt_kilitli = Nothing
        zyrt_degisti = Nothing
        zyrt_checksum = Nothing
        zyrt_create_user = Nothing
        zyrt_create_date = DateSerial(1900, 1, 1)
        zyrt_lastup_user = Nothing
        zyrt_lastup_date = DateSerial(1900, 1, 1)
        zyrt_special1 = ""
        zyrt_special2 = ""
        zyrt_special3 = ""
        zyrt_firmano = Nothing
        zyrt_subeno = Nothing
        zyrt_bas_zamani = DateSerial(1900, 1, 1)
        zyrt_bit_zamani = DateSerial(1900, 1, 1)
        zyrt_CariKodu = ""
        zyrt_PersonelKodu = ""
        zyrt_tamamlandi_fl = Nothing
        zyrt_AdresNo = Nothing
        zyrt_Yetkili_ismi = ""
        zyrt_Yetkili_soyismi = ""
        zyrt_Aciklama = ""
        zyrt_kodu = ""
        zyrt_Sor_MrkKodu = ""
        zyrt_ProjeKodu = ""
        sFilter = ""

        ' Passing True skips the table check entirely, for callers that know the table is already
        ' there or that have no local connection.
        If bNoControl = True Then
        Else
            ' With the local connection closed, the constructor returns silently with the fields
            ' already reset, and the table is neither checked nor created.
            If dbConnCE.State <> ConnectionState.Open Then
                Return
            End If

            Dim bExist As Boolean
            Dim adocmdTMP As New SqlCeCommand
            Dim adocmdTMPRdr As SqlCeDataReader
            bExist = False
            adocmdTMP.Connection = dbConnCE

            ' Any row in INFORMATION_SCHEMA.TABLES with this name counts as existing; the column
            ' layout is not compared.
            adocmdTMP.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ZIYARET_HAREKETLERI'"
            adocmdTMPRdr = adocmdTMP.ExecuteReader
            If adocmdTMPRdr.Read Then
                bExist = True
            End If
            adocmdTMPRdr.Close()
            adocmdTMPRdr.Dispose()
            adocmdTMP.Dispose()

            ' The table is created only when missing, so an existing table with an older layout is
            ' kept as it is.
            If bExist = False Then
                CreateTable_Local()
            End If
        End If
    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Holds no connection, command or reader, so disposing only blanks the fields. Date fields
    ''' become Date's minimum value here, not the 1900-01-01 the constructor uses, and string fields
    ''' become Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        zyrt_RECno = Nothing
        zyrt_RECid_DBCno = Nothing
        zyrt_RECid_RECno = Nothing
        zyrt_Spec_Rec_no = Nothing
        zyrt_iptal = Nothing
        zyrt_fileid = Nothing
        zyrt_hidden = Nothing
        zyrt_kilitli = Nothing
        zyrt_degisti = Nothing
        zyrt_checksum = Nothing
        zyrt_create_user = Nothing
        zyrt_create_date = Nothing
        zyrt_lastup_user = Nothing
        zyrt_lastup_date = Nothing
        zyrt_special1 = Nothing
        zyrt_special2 = Nothing
        zyrt_special3 = Nothing
        zyrt_firmano = Nothing
        zyrt_subeno = Nothing
        zyrt_bas_zamani = Nothing
        zyrt_bit_zamani = Nothing
        zyrt_CariKodu = Nothing
        zyrt_PersonelKodu = Nothing
        zyrt_tamamlandi_fl = Nothing
        zyrt_AdresNo = Nothing
        zyrt_Yetkili_ismi = Nothing
        zyrt_Yetkili_soyismi = Nothing
        zyrt_Aciklama = Nothing
        zyrt_kodu = Nothing
        zyrt_Sor_MrkKodu = Nothing
        zyrt_ProjeKodu = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Runs a single CREATE TABLE on dbConnCE. It has no As clause, so it returns Nothing and is
    ''' called only for its side effect. It throws if the table already exists, which is why the
    ''' constructor checks first.
    ''' </summary>
    Function CreateTable_Local()
        Dim adocmd As New SqlCeCommand

        With adocmd
            .Connection = dbConnCE
            ' MID is a local identity key that no statement here reads or writes, while zyrt_RECno
            ' carries the row number. Text columns are nVARCHAR of 4, 25, 30 or 50 characters, so
            ' longer field values must be cut by callers or the insert fails.
            .CommandText = "CREATE TABLE ZIYARET_HAREKETLERI(" &
                                 "MID INT IDENTITY(1,1) PRIMARY KEY ," _
                                & "zyrt_RECno INT DEFAULT 0 " _
                                & " ,zyrt_RECid_DBCno INT DEFAULT 0 " _
                                & ",zyrt_RECid_RECno INT DEFAULT 0 " _
                                & ",zyrt_Spec_Rec_no INT DEFAULT 0 " _
                                & ",zyrt_iptal INT DEFAULT 0 " _
                                & ",zyrt_fileid INT DEFAULT 0 " _
                                & ",zyrt_hidden INT DEFAULT 0 " _
                                & ",zyrt_kilitli INT DEFAULT 0 " _
                                & " ,zyrt_degisti INT DEFAULT 0 " _
                                & ",zyrt_checksum INT DEFAULT 0 " _
                                & ",zyrt_create_user INT DEFAULT 0 " _
                                & ",zyrt_create_date DATETIME DEFAULT 0 " _
                                & ",zyrt_lastup_user INT DEFAULT 0 " _
                                & ",zyrt_lastup_date DATETIME DEFAULT 0 " _
                                & ",zyrt_special1 nVARCHAR(4)  DEFAULT '' " _
                                & ",zyrt_special2 nVARCHAR(4)  DEFAULT ''" _
                                & ",zyrt_special3 nVARCHAR(4)  DEFAULT ''" _
                                & ",zyrt_firmano INT DEFAULT 0 " _
                                & ",zyrt_subeno INT DEFAULT 0 " _
                                & ",zyrt_bas_zamani DATETIME DEFAULT 0 " _
                                & ",zyrt_bit_zamani DATETIME DEFAULT 0 " _
                                & ",zyrt_CariKodu nVARCHAR(25)  DEFAULT '' " _
                                & ",zyrt_PersonelKodu nVARCHAR(25)  DEFAULT ''" _
                                & ",zyrt_tamamlandi_fl INT DEFAULT 0 " _
                                & ",zyrt_AdresNo INT DEFAULT 0 " _
                                & ",zyrt_Yetkili_ismi nVARCHAR(30)  DEFAULT ''" _
                                & ",zyrt_Yetkili_soyismi nVARCHAR(30)  DEFAULT ''" _
                                & ",zyrt_Aciklama nVARCHAR(50)  DEFAULT ''" _
                                & ",zyrt_kodu nVARCHAR(25)  DEFAULT ''" _
                                & " ,zyrt_Sor_MrkKodu nVARCHAR(25)  DEFAULT ''" _
                                & ",zyrt_ProjeKodu nVARCHAR(25)  DEFAULT ''" _
                                & ",bTransfer INT DEFAULT 0" _
                                & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Writes the current fields as a new local row. When zyrt_RECno is still 0, it first picks a
    ''' number one above the local maximum. A nonzero zyrt_RECno, such as one copied from the server
    ''' during a download, is inserted unchanged.
    ''' </summary>
    Function Insert_Local()
        Dim adocmd As New SqlCeCommand
        Dim adocmdTMP As New SqlCeCommand
        Dim adocmdTMPRdr As SqlCeDataReader

        ' Only an unnumbered row gets a generated number, so the server's zyrt_RECno survives a
        ' download into the local table.
        If zyrt_RECno = 0 Then
            With adocmdTMP
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(zyrt_RECno) as MAXID FROM ZIYARET_HAREKETLERI WHERE 1=1 "
                adocmdTMPRdr = .ExecuteReader
                If adocmdTMPRdr.Read Then
                    ' On an empty table MAX returns NULL, the field stays 0, and the new row gets
                    ' 1. With a local maximum of 41, the new row gets 42.
                    If IsDBNull(adocmdTMPRdr("MAXID")) = False Then
                        zyrt_RECno = adocmdTMPRdr("MAXID")
                    End If
                End If
                adocmdTMPRdr.Close()
                adocmdTMPRdr.Dispose()
                .Dispose()
            End With
            ' After this line zyrt_RECno holds the number used in the INSERT, so a later
            ' Update_Local or Delete_Local on this object targets the same row.
            zyrt_RECno = zyrt_RECno + 1
        End If

        With adocmd
            .Connection = dbConnCE
            ' Numbers are concatenated as text and dates go through SQLDateTime. Each string is
            ' trimmed and its apostrophes turned into spaces before it is placed between quotes,
            ' so "O'Brien " is stored as "O Brien".
            .CommandText = "INSERT INTO ZIYARET_HAREKETLERI (zyrt_RECno, zyrt_RECid_DBCno,zyrt_RECid_RECno,zyrt_Spec_Rec_no,zyrt_iptal,zyrt_fileid,zyrt_hidden,zyrt_kilitli," _
                               & " zyrt_degisti,zyrt_checksum,zyrt_create_user,zyrt_create_date,zyrt_lastup_user,zyrt_lastup_date,zyrt_special1," _
                               & " zyrt_special2,zyrt_special3,zyrt_firmano,zyrt_subeno,zyrt_bas_zamani,zyrt_bit_zamani,zyrt_CariKodu," _
                               & " zyrt_PersonelKodu,zyrt_tamamlandi_fl,zyrt_AdresNo,zyrt_Yetkili_ismi,zyrt_Yetkili_soyismi,zyrt_Aciklama,zyrt_kodu," _
                               & " zyrt_Sor_MrkKodu,zyrt_ProjeKodu,bTransfer" _
                               & ") VALUES (" _
                               & "" & zyrt_RECno & ", " _
                               & "" & zyrt_RECid_DBCno & "," _
                               & "" & zyrt_RECid_RECno & "," _
                               & "" & zyrt_Spec_Rec_no & "," _
                               & "" & zyrt_iptal & "," _
                               & "" & zyrt_fileid & "," _
                               & "" & zyrt_hidden & "," _
                               & "" & zyrt_kilitli & ", " _
                               & "" & zyrt_degisti & "," _
                               & "" & zyrt_checksum & "," _
                               & "" & zyrt_create_user & "," _
                               & "" & SQLDateTime(zyrt_create_date) & "," _
                               & "" & zyrt_lastup_user & "," _
                               & "" & SQLDateTime(zyrt_lastup_date) & ",'" _
                               & "" & Replace(Trim(zyrt_special1), "'", " ") & "', '" _
                               & "" & Replace(Trim(zyrt_special2), "'", " ") & "','" _
                               & "" & Replace(Trim(zyrt_special3), "'", " ") & "'," _
                               & "" & zyrt_firmano & "," _
                               & "" & zyrt_subeno & "," _
                               & "" & SQLDateTime(zyrt_bas_zamani) & "," _
                               & "" & SQLDateTime(zyrt_bit_zamani) & ",'" _
                               & "" & Replace(Trim(zyrt_CariKodu), "'", " ") & "', '" _
                               & "" & Replace(Trim(zyrt_PersonelKodu), "'", " ") & "'," _
                               & "" & zyrt_tamamlandi_fl & "," _
                               & "" & zyrt_AdresNo & ",'" _
                               & "" & Replace(Trim(zyrt_Yetkili_ismi), "'", " ") & "','" _
                               & "" & Replace(Trim(zyrt_Yetkili_soyismi), "'", " ") & "','" _
                               & "" & Replace(Trim(zyrt_Aciklama), "'", " ") & "','" _
                               & "" & Replace(Trim(zyrt_kodu), "'", " ") & "', '" _
                               & "" & Replace(Trim(zyrt_Sor_MrkKodu), "'", " ") & "','" _
                               & "" & Replace(Trim(zyrt_ProjeKodu), "'", " ") & "'," _
                               & "" & bTransfer & "" _
                               & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Overwrites every column of the local row whose zyrt_RECno matches the field. If no row
    ''' matches, the statement changes nothing and no error is raised.
    ''' </summary>
    Function Update_Local()
        Dim adocmd As New SqlCeCommand
        With adocmd
            .Connection = dbConnCE
            ' zyrt_RECno is also set in the SET list, but since the WHERE uses the same value the
            ' key does not change. String fields get the same trim and apostrophe-to-space
            ' treatment as in Insert_Local.
            .CommandText = "UPDATE ZIYARET_HAREKETLERI SET " _
                               & "zyrt_RECno = " & zyrt_RECno & "" _
                               & ",zyrt_RECid_DBCno = " & zyrt_RECid_DBCno & "" _
                               & ",zyrt_RECid_RECno = " & zyrt_RECid_RECno & "" _
                               & ",zyrt_Spec_Rec_no = " & zyrt_Spec_Rec_no & "" _
                               & ",zyrt_iptal = " & zyrt_iptal & "" _
                               & ",zyrt_fileid = " & zyrt_fileid & "" _
                               & ",zyrt_hidden = " & zyrt_hidden & "" _
                               & ",zyrt_kilitli = " & zyrt_kilitli & "" _
                               & ",zyrt_degisti = " & zyrt_degisti & "" _
                               & ",zyrt_checksum = " & zyrt_checksum & "" _
                               & ",zyrt_create_user = " & zyrt_create_user & "" _
                               & ",zyrt_create_date = " & SQLDateTime(zyrt_create_date) & "" _
                               & ",zyrt_lastup_user = " & zyrt_lastup_user & "" _
                               & ",zyrt_lastup_date = " & SQLDateTime(zyrt_lastup_date) & "" _
                               & ",zyrt_special1 = '" & Replace(Trim(zyrt_special1), "'", " ") & "'" _
                               & ",zyrt_special2 = '" & Replace(Trim(zyrt_special2), "'", " ") & "'" _
                               & ",zyrt_special3 = '" & Replace(Trim(zyrt_special3), "'", " ") & "'" _
                               & ",zyrt_firmano = " & zyrt_firmano & "" _
                               & ",zyrt_subeno = " & zyrt_subeno & "" _
                               & ",zyrt_bas_zamani = " & SQLDateTime(zyrt_bas_zamani) & "" _
                               & ",zyrt_bit_zamani = " & SQLDateTime(zyrt_bit_zamani) & "" _
                               & ",zyrt_CariKodu = '" & Replace(Trim(zyrt_CariKodu), "'", " ") & "'" _
                               & ",zyrt_PersonelKodu = '" & Replace(Trim(zyrt_PersonelKodu), "'", " ") & "'" _
                               & ",zyrt_tamamlandi_fl = " & zyrt_tamamlandi_fl & "" _
                               & ",zyrt_AdresNo = " & zyrt_AdresNo & "" _
                               & ",zyrt_Yetkili_ismi = '" & Replace(Trim(zyrt_Yetkili_ismi), "'", " ") & "'" _
                               & ",zyrt_Yetkili_soyismi = '" & Replace(Trim(zyrt_Yetkili_soyismi), "'", " ") & "'" _
                               & ",zyrt_Aciklama = '" & Replace(Trim(zyrt_Aciklama), "'", " ") & "'" _
                               & ",zyrt_kodu = '" & Replace(Trim(zyrt_kodu), "'", " ") & "'" _
                               & ",zyrt_Sor_MrkKodu = '" & Replace(Trim(zyrt_Sor_MrkKodu), "'", " ") & "'" _
                               & ",zyrt_ProjeKodu = '" & Replace(Trim(zyrt_ProjeKodu), "'", " ") & "' " _
                               & ",bTransfer = " & bTransfer & "" _
                               & " WHERE zyrt_RECno = " & zyrt_RECno & ""

            .ExecuteNonQuery()
            .Dispose()

        End With
    End Function
    ''' <summary>
    ''' Removes the local row matching zyrt_RECno. With zyrt_RECno at 0, it deletes only rows stored
    ''' with 0.
    ''' </summary>
    Sub Delete_Local()
        Dim adocmd As New SqlCeCommand

        With adocmd
            .Connection = dbConnCE
            ' The key is concatenated directly, so the field must already hold the number of the
            ' row to remove.
            .CommandText = "DELETE FROM ZIYARET_HAREKETLERI WHERE zyrt_RECno = " & zyrt_RECno & ""
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub
    ''' <summary>
    ''' Loads the local row with the current zyrt_RECno into the fields. It returns False only when
    ''' the local connection is closed. A missing row still returns True and leaves every field as
    ''' it was, so callers cannot use the result to detect existence.
    ''' </summary>
    Function Select_Local() As Boolean

        Dim adocmd As New SqlCeCommand
        Dim adocmdRD As SqlCeDataReader
        ' Assigning to the function name sets the value returned by the Exit Function below.
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With adocmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM ZIYARET_HAREKETLERI WHERE zyrt_RECno = " & zyrt_RECno & ""
            adocmdRD = .ExecuteReader()
            ' At most one row is read; if several local rows shared a zyrt_RECno, only the first
            ' returned would be used.
            If adocmdRD.Read() Then
                zyrt_RECno = IfDBNull(adocmdRD("zyrt_RECno"), 0)
                zyrt_RECid_DBCno = IfDBNull(adocmdRD("zyrt_RECid_DBCno"), 0)
                zyrt_RECid_RECno = IfDBNull(adocmdRD("zyrt_RECid_RECno"), 0)
                zyrt_Spec_Rec_no = IfDBNull(adocmdRD("zyrt_Spec_Rec_no"), 0)
                zyrt_iptal = IfDBNull(adocmdRD("zyrt_iptal"), 0)
                zyrt_fileid = IfDBNull(adocmdRD("zyrt_fileid"), 0)
                zyrt_hidden = IfDBNull(adocmdRD("zyrt_hidden"), 0)
                zyrt_kilitli = IfDBNull(adocmdRD("zyrt_kilitli"), 0)
                zyrt_degisti = IfDBNull(adocmdRD("zyrt_degisti"), 0)
                zyrt_checksum = IfDBNull(adocmdRD("zyrt_checksum"), 0)
                zyrt_create_user = IfDBNull(adocmdRD("zyrt_create_user"), 0)
                zyrt_create_date = IfDBNull(adocmdRD("zyrt_create_date"), DateSerial(1900, 1, 1))
                zyrt_lastup_user = IfDBNull(adocmdRD("zyrt_lastup_user"), 0)
                zyrt_lastup_date = IfDBNull(adocmdRD("zyrt_lastup_date"), DateSerial(1900, 1, 1))
                zyrt_special1 = IfDBNull(adocmdRD("zyrt_special1"), "")
                zyrt_special2 = IfDBNull(adocmdRD("zyrt_special2"), "")
                zyrt_special3 = IfDBNull(adocmdRD("zyrt_special3"), "")
                zyrt_firmano = IfDBNull(adocmdRD("zyrt_firmano"), 0)
                zyrt_subeno = IfDBNull(adocmdRD("zyrt_subeno"), 0)
                zyrt_bas_zamani = IfDBNull(adocmdRD("zyrt_bas_zamani"), DateSerial(1900, 1, 1))
                zyrt_bit_zamani = IfDBNull(adocmdRD("zyrt_bit_zamani"), DateSerial(1900, 1, 1))
                zyrt_CariKodu = IfDBNull(adocmdRD("zyrt_CariKodu"), "")
                zyrt_PersonelKodu = IfDBNull(adocmdRD("zyrt_PersonelKodu"), "")
                zyrt_tamamlandi_fl = IfDBNull(adocmdRD("zyrt_tamamlandi_fl"), 0)
                zyrt_AdresNo = IfDBNull(adocmdRD("zyrt_AdresNo"), 0)
                zyrt_Yetkili_ismi = IfDBNull(adocmdRD("zyrt_Yetkili_ismi"), "")
                zyrt_Yetkili_soyismi = IfDBNull(adocmdRD("zyrt_Yetkili_soyismi"), "")
                zyrt_Aciklama = IfDBNull(adocmdRD("zyrt_Aciklama"), "")
                zyrt_kodu = IfDBNull(adocmdRD("zyrt_kodu"), "")
                zyrt_Sor_MrkKodu = IfDBNull(adocmdRD("zyrt_Sor_MrkKodu"), "")
                zyrt_ProjeKodu = IfDBNull(adocmdRD("zyrt_ProjeKodu"), "")
                ' Unlike the other columns, this one has no DBNull fallback; the column is created
                ' with DEFAULT 0.
                bTransfer = adocmdRD("bTransfer")
            End If
            adocmdRD.Close()
            adocmdRD.Dispose()
            .Dispose()
        End With
        ' Reached whether or not a row was found.
        Select_Local = True
    End Function

    ''' <summary>
    ''' Reads the server row with the current zyrt_RECno into the fields. bTransfer is not in the
    ''' column list and keeps its value. Like Select_Local, it returns True whether or not the row
    ''' exists.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim adocmdServer As New SqlCommand
        Dim adocmdSrvRd As SqlDataReader
        Dim bFlag As Boolean
        Select_Online = False
        ' bFlag records whether the connection was already open, so the method closes it at the
        ' end only if this call opened it.
        If dbConn.State <> ConnectionState.Open Then
            bFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bFlag = True
        End If
        With adocmdServer
            .Connection = dbConn
            ' Selects the same columns that UploadToServer writes, so a round trip through the
            ' server leaves bTransfer untouched.
            .CommandText = "SELECT zyrt_RECno, zyrt_RECid_DBCno,zyrt_RECid_RECno,zyrt_Spec_Rec_no,zyrt_iptal,zyrt_fileid,zyrt_hidden,zyrt_kilitli," _
                            & " zyrt_degisti,zyrt_checksum,zyrt_create_user,zyrt_create_date,zyrt_lastup_user,zyrt_lastup_date,zyrt_special1," _
                            & " zyrt_special2,zyrt_special3,zyrt_firmano,zyrt_subeno,zyrt_bas_zamani,zyrt_bit_zamani,zyrt_CariKodu," _
                            & " zyrt_PersonelKodu,zyrt_tamamlandi_fl,zyrt_AdresNo,zyrt_Yetkili_ismi,zyrt_Yetkili_soyismi,zyrt_Aciklama,zyrt_kodu," _
                            & " zyrt_Sor_MrkKodu,zyrt_ProjeKodu" _
                            & " FROM ZIYARET_HAREKETLERI" _
                   & " WHERE zyrt_RECno = " & zyrt_RECno & ""
            adocmdSrvRd = .ExecuteReader
            ' With no matching row the fields keep their previous values.
            If adocmdSrvRd.Read Then
                zyrt_RECno = IfDBNull(adocmdSrvRd("zyrt_RECno"), 0)
                zyrt_RECid_DBCno = IfDBNull(adocmdSrvRd("zyrt_RECid_DBCno"), 0)
                zyrt_RECid_RECno = IfDBNull(adocmdSrvRd("zyrt_RECid_RECno"), 0)
                zyrt_Spec_Rec_no = IfDBNull(adocmdSrvRd("zyrt_Spec_Rec_no"), 0)
                zyrt_iptal = IfDBNull(adocmdSrvRd("zyrt_iptal"), 0)
                zyrt_fileid = IfDBNull(adocmdSrvRd("zyrt_fileid"), 0)
                zyrt_hidden = IfDBNull(adocmdSrvRd("zyrt_hidden"), 0)
                zyrt_kilitli = IfDBNull(adocmdSrvRd("zyrt_kilitli"), 0)
                zyrt_degisti = IfDBNull(adocmdSrvRd("zyrt_degisti"), 0)
                zyrt_checksum = IfDBNull(adocmdSrvRd("zyrt_checksum"), 0)
                zyrt_create_user = IfDBNull(adocmdSrvRd("zyrt_create_user"), 0)
                zyrt_create_date = IfDBNull(adocmdSrvRd("zyrt_create_date"), DateSerial(1900, 1, 1))
                zyrt_lastup_user = IfDBNull(adocmdSrvRd("zyrt_lastup_user"), 0)
                zyrt_lastup_date = IfDBNull(adocmdSrvRd("zyrt_lastup_date"), DateSerial(1900, 1, 1))
                zyrt_special1 = IfDBNull(adocmdSrvRd("zyrt_special1"), "")
                zyrt_special2 = IfDBNull(adocmdSrvRd("zyrt_special2"), "")
                zyrt_special3 = IfDBNull(adocmdSrvRd("zyrt_special3"), "")
                zyrt_firmano = IfDBNull(adocmdSrvRd("zyrt_firmano"), 0)
                zyrt_subeno = IfDBNull(adocmdSrvRd("zyrt_subeno"), 0)
                zyrt_bas_zamani = IfDBNull(adocmdSrvRd("zyrt_bas_zamani"), DateSerial(1900, 1, 1))
                zyrt_bit_zamani = IfDBNull(adocmdSrvRd("zyrt_bit_zamani"), DateSerial(1900, 1, 1))
                zyrt_CariKodu = IfDBNull(adocmdSrvRd("zyrt_CariKodu"), "")
                zyrt_PersonelKodu = IfDBNull(adocmdSrvRd("zyrt_PersonelKodu"), "")
                zyrt_tamamlandi_fl = IfDBNull(adocmdSrvRd("zyrt_tamamlandi_fl"), 0)
                zyrt_AdresNo = IfDBNull(adocmdSrvRd("zyrt_AdresNo"), 0)
                zyrt_Yetkili_ismi = IfDBNull(adocmdSrvRd("zyrt_Yetkili_ismi"), "")
                zyrt_Yetkili_soyismi = IfDBNull(adocmdSrvRd("zyrt_Yetkili_soyismi"), "")
                zyrt_Aciklama = IfDBNull(adocmdSrvRd("zyrt_Aciklama"), "")
                zyrt_kodu = IfDBNull(adocmdSrvRd("zyrt_kodu"), "")
                zyrt_Sor_MrkKodu = IfDBNull(adocmdSrvRd("zyrt_Sor_MrkKodu"), "")
                zyrt_ProjeKodu = IfDBNull(adocmdSrvRd("zyrt_ProjeKodu"), "")
            End If
            adocmdSrvRd.Close()
            ' Set before the connection is closed, and there is no error handler here, so any
            ' exception from the reader propagates to the caller.
            Select_Online = True
            If bFlag = False Then
                StopDBConn()
            End If
        End With
    End Function

    ''' <summary>
    ''' Sends the current fields to the server on the caller's transaction. A zyrt_RECno of 0 is
    ''' inserted as a new row and receives the server's number; any other value updates the matching
    ''' row. It returns True on success. It neither commits nor rolls back trans.
    ''' </summary>
    Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        ' Any runtime error jumps to ErrHnd, which shows the error and returns False instead of
        ' throwing.
        On Error GoTo ErrHnd
        Dim bFlag As Boolean
        Dim adocmdServer As SqlCommand
        Dim adocmdSrvRd As SqlDataReader
        Dim bNew As Boolean
        UploadToServer = False
        adocmdServer = New SqlCommand

        ' The local connection is required here even though every statement below goes to the
        ' server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Same open-if-needed rule as Select_Online: bFlag is False only when this call opened
        ' dbConn, and only then is it closed afterwards.
        If dbConn.State <> ConnectionState.Open Then
            bFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bFlag = True
        End If

        With adocmdServer
            .Connection = dbConn
            ' Every command below runs inside trans, so the INSERT, the follow-up UPDATE and the
            ' @@IDENTITY read all share it.
            .Transaction = trans

            bNew = True
            ' Zero is the only marker for a new row; any nonzero number is treated as already on
            ' the server.
            If zyrt_RECno = 0 Then
                bNew = True
            Else
                bNew = False
            End If

            If bNew = True Then
                With adocmdServer
                    ' zyrt_RECno is left out of the column list so the server assigns it. Both the
                    ' create and the last-update user come from glb_User_no and both dates from
                    ' GETDATE(), so the field values for those four columns are ignored on insert.
                    .CommandText = "INSERT INTO ZIYARET_HAREKETLERI (zyrt_RECid_DBCno,zyrt_RECid_RECno,zyrt_Spec_Rec_no,zyrt_iptal,zyrt_fileid,zyrt_hidden,zyrt_kilitli," _
                            & " zyrt_degisti,zyrt_checksum,zyrt_create_user,zyrt_create_date,zyrt_lastup_user,zyrt_lastup_date,zyrt_special1," _
                                & " zyrt_special2,zyrt_special3,zyrt_firmano,zyrt_subeno,zyrt_bas_zamani,zyrt_bit_zamani,zyrt_CariKodu," _
                                & " zyrt_PersonelKodu,zyrt_tamamlandi_fl,zyrt_AdresNo,zyrt_Yetkili_ismi,zyrt_Yetkili_soyismi,zyrt_Aciklama,zyrt_kodu," _
                                & " zyrt_Sor_MrkKodu,zyrt_ProjeKodu" _
                            & ") VALUES (" _
                            & " " & zyrt_RECid_DBCno & "," _
                            & "" & zyrt_RECid_RECno & "," _
                            & "" & zyrt_Spec_Rec_no & "," _
                            & "" & zyrt_iptal & "," _
                            & "" & zyrt_fileid & "," _
                            & "" & zyrt_hidden & "," _
                            & "" & zyrt_kilitli & "," _
                            & "" & zyrt_degisti & "," _
                            & "" & zyrt_checksum & "," _
                            & "" & glb_User_no & ", GETDATE()," _
                            & "" & glb_User_no & ",GETDATE(),'" _
                            & "" & Replace(Trim(zyrt_special1), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_special2), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_special3), "'", " ") & "'," _
                            & "" & zyrt_firmano & "," _
                            & "" & zyrt_subeno & "," _
                            & "" & SQLDateTime(zyrt_bas_zamani) & "," _
                            & "" & SQLDateTime(zyrt_bit_zamani) & ", '" _
                            & "" & Replace(Trim(zyrt_CariKodu), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_PersonelKodu), "'", " ") & "'," _
                            & "" & zyrt_tamamlandi_fl & "," _
                            & "" & zyrt_AdresNo & ",'" _
                            & "" & Replace(Trim(zyrt_Yetkili_ismi), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_Yetkili_soyismi), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_Aciklama), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_kodu), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_Sor_MrkKodu), "'", " ") & "','" _
                            & "" & Replace(Trim(zyrt_ProjeKodu), "'", " ") & "'  )"
                    .ExecuteNonQuery()
                End With
                ' @@IDENTITY is the identity produced by the INSERT just run on this connection.
                ' Matching it against zyrt_RECno copies the new number into zyrt_RECid_RECno for
                ' that row.
                .CommandText = "UPDATE ZIYARET_HAREKETLERI SET zyrt_RECid_RECno=zyrt_RECno WHERE zyrt_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' Read after the UPDATE, so @@IDENTITY still refers to the INSERT because the
                ' UPDATE creates no identity value.
                .CommandText = "select @@IDENTITY as RECid"
                adocmdSrvRd = .ExecuteReader
                If adocmdSrvRd.Read Then
                    ' From here the object holds the server number, so a second call on the same
                    ' object updates that row instead of inserting again.
                    zyrt_RECno = adocmdSrvRd("RECid")
                End If
                adocmdSrvRd.Close()
            Else
                With adocmdServer
                    ' zyrt_create_date is not in this SET list, so the server keeps the original
                    ' creation time. The last-update date is always set to GETDATE() rather than
                    ' to the field value.
                    .CommandText = "UPDATE ZIYARET_HAREKETLERI SET " _
                                    & "zyrt_RECid_DBCno = " & zyrt_RECid_DBCno & "" _
                                    & ",zyrt_RECid_RECno = " & zyrt_RECid_RECno & "" _
                                    & ",zyrt_Spec_Rec_no = " & zyrt_Spec_Rec_no & "" _
                                    & ",zyrt_iptal = " & zyrt_iptal & "" _
                                    & ",zyrt_fileid = " & zyrt_fileid & "" _
                                    & ",zyrt_hidden = " & zyrt_hidden & "" _
                                    & ",zyrt_kilitli = " & zyrt_kilitli & "" _
                                    & ",zyrt_degisti = " & zyrt_degisti & "" _
                                    & ",zyrt_checksum = " & zyrt_checksum & "" _
                                    & ",zyrt_create_user = " & zyrt_create_user & "" _
                                    & ",zyrt_lastup_user = " & zyrt_lastup_user & "" _
                                    & ",zyrt_lastup_date = GETDATE()" _
                                    & ",zyrt_special1 = '" & Replace(Trim(zyrt_special1), "'", " ") & "'" _
                                    & ",zyrt_special2 = '" & Replace(Trim(zyrt_special2), "'", " ") & "'" _
                                    & ",zyrt_special3 = '" & Replace(Trim(zyrt_special3), "'", " ") & "'" _
                                    & ",zyrt_firmano = " & zyrt_firmano & "" _
                                    & ",zyrt_subeno = " & zyrt_subeno & "" _
                                    & ",zyrt_bas_zamani = " & SQLDateTime(zyrt_bas_zamani) & "" _
                                    & ",zyrt_bit_zamani = " & SQLDateTime(zyrt_bit_zamani) & "" _
                                    & ",zyrt_CariKodu = '" & Replace(Trim(zyrt_CariKodu), "'", " ") & "'" _
                                    & ",zyrt_PersonelKodu = '" & Replace(Trim(zyrt_PersonelKodu), "'", " ") & "'" _
                                    & ",zyrt_tamamlandi_fl = " & zyrt_tamamlandi_fl & "" _
                                    & ",zyrt_AdresNo = " & zyrt_AdresNo & "" _
                                    & ",zyrt_Yetkili_ismi = '" & Replace(Trim(zyrt_Yetkili_ismi), "'", " ") & "'" _
                                    & ",zyrt_Yetkili_soyismi = '" & Replace(Trim(zyrt_Yetkili_soyismi), "'", " ") & "'" _
                                    & ",zyrt_Aciklama = '" & Replace(Trim(zyrt_Aciklama), "'", " ") & "'" _
                                    & ",zyrt_kodu = '" & Replace(Trim(zyrt_kodu), "'", " ") & "'" _
                                    & ",zyrt_Sor_MrkKodu = '" & Replace(Trim(zyrt_Sor_MrkKodu), "'", " ") & "'" _
                                    & ",zyrt_ProjeKodu = '" & Replace(Trim(zyrt_ProjeKodu), "'", " ") & "'" _
                                    & " WHERE zyrt_RECno = " & zyrt_RECno & ""
                    .ExecuteNonQuery()
                End With
            End If

            ' Closes the connection only if this call opened it, and does so before returning
            ' True.
            If bFlag = False Then
                StopDBConn()
            End If
            ' The lines after End With are never reached on success; the method leaves through
            ' this Return.
            Return True
        End With
        Exit Function
' An error anywhere above lands here, including one inside the INSERT/UPDATE sequence. Any
' statements already run stay in trans for the caller to handle.
ErrHnd:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' adocmdSrvRd is set only on the insert path after the identity read starts, so it may
        ' still be Nothing here.
        If IsNothing(adocmdSrvRd) = False Then
            adocmdSrvRd.Close()
        End If
        If bFlag = False Then
            StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. By default it empties the
    ''' local table and copies everything matching sFilter. With bKaldigiYerdenDevanEt, it appends
    ''' only rows numbered above the local maximum. With bOnlyModified, it fetches rows changed
    ''' since the newest local zyrt_lastup_date and inserts or updates each one. Progress is
    ''' reported through glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo ErrHnd
        Dim bFlag As Boolean
        Dim adocmdServer As New SqlCommand
        Dim adocmdSrvRd As SqlDataReader
        Dim adocmdLocal As New SqlCeCommand
        Dim adocmdLocalWrDel As New SqlCeCommand
        Dim adocmdLocalWriteable As New SqlCeCommand
        Dim adocmdLocalRd As SqlCeDataReader
        Dim adocmdLocalWrRd As SqlCeDataReader
        Dim bInsert As Boolean
        Download_All_FromServer = False
        ' Same open-if-needed pattern as the other server methods; bFlag decides whether the
        ' connection is closed at the end.
        If dbConn.State <> ConnectionState.Open Then
            bFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bFlag = True
        End If

        ' The full-copy and resume modes apply only when bOnlyModified is False. If both flags are
        ' True, bOnlyModified wins and the resume flag only affects the insert decision in the
        ' loop.
        If bOnlyModified = False Then
            With adocmdLocal
                .Connection = dbConnCE
                ' A fresh full copy deletes every local row first, so a failure partway through
                ' leaves the local table only partly filled.
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM ZIYARET_HAREKETLERI"
                    .ExecuteNonQuery()
                Else
                    ' The local maximum does not add the current sFilter, so it is taken over the
                    ' whole local table.
                    .CommandText = "SELECT MAX(zyrt_RECno) as MAX_RECno FROM ZIYARET_HAREKETLERI WHERE 1=1 "
                    adocmdLocalWrRd = .ExecuteReader
                    If adocmdLocalWrRd.Read Then
                        ' A local maximum of 120 adds "AND zyrt_RECno > 120". An empty local table
                        ' gives NULL, which falls back to 0 and so matches every positive number.
                        sFilter = sFilter & "AND zyrt_RECno > " & IfDBNull(adocmdLocalWrRd("MAX_RECno"), 0)
                    End If
                    adocmdLocalWrRd.Close()
                    adocmdLocalWrRd.Dispose()
                End If
                .Dispose()
            End With
        Else
            ' Incremental mode starts from the newest last-update date already stored locally,
            ' within the current sFilter.
            With adocmdLocalWriteable
                .Connection = dbConnCE
                ' The existing sFilter is applied here as well, so the local maximum is taken over
                ' the same subset that will be fetched.
                .CommandText = "SELECT MAX(zyrt_lastup_date) as MAX_EditDate FROM ZIYARET_HAREKETLERI WHERE 1=1 " & sFilter
                adocmdLocalRd = .ExecuteReader
                If adocmdLocalRd.Read Then
                    If IsDBNull(adocmdLocalRd("MAX_EditDate")) = False Then
                        ' The comparison is >= rather than >, so rows stamped with exactly the
                        ' newest local date are fetched again. The loop then updates them instead
                        ' of inserting duplicates. If the local table has no date, nothing is
                        ' added and the whole filtered set is fetched.
                        sFilter = sFilter & " AND zyrt_lastup_date>=" & SQLDateTime(CDate(adocmdLocalRd("MAX_EditDate"))) & " "
                    End If
                End If
                adocmdLocalRd.Close()
                adocmdLocalRd.Dispose()
                .Dispose()
            End With
        End If

        With adocmdServer
            .Connection = dbConn
            ' The count uses the same filter as the data query and sets the total that the
            ' progress counter counts toward.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM ZIYARET_HAREKETLERI WITH (NOLOCK) WHERE 1=1 " & sFilter
            adocmdSrvRd = .ExecuteReader
            ' Both progress counters are reset before counting, so a failed count leaves them at
            ' 0.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If adocmdSrvRd.Read Then
                glb_ProsesMaxRecord = IfDBNull(adocmdSrvRd("ToplamKayit"), 0)
            End If
            adocmdSrvRd.Close()
            ' bTransfer is not fetched, so each row written locally takes whatever value the
            ' bTransfer field already holds on this object.
            .CommandText = "SELECT zyrt_RECno, zyrt_RECid_DBCno,zyrt_RECid_RECno,zyrt_Spec_Rec_no,zyrt_iptal,zyrt_fileid,zyrt_hidden,zyrt_kilitli," _
                            & " zyrt_degisti,zyrt_checksum,zyrt_create_user,zyrt_create_date,zyrt_lastup_user,zyrt_lastup_date,zyrt_special1," _
                            & " zyrt_special2,zyrt_special3,zyrt_firmano,zyrt_subeno,zyrt_bas_zamani,zyrt_bit_zamani,zyrt_CariKodu," _
                            & " zyrt_PersonelKodu,zyrt_tamamlandi_fl,zyrt_AdresNo,zyrt_Yetkili_ismi,zyrt_Yetkili_soyismi,zyrt_Aciklama,zyrt_kodu," _
                            & " zyrt_Sor_MrkKodu,zyrt_ProjeKodu" _
                            & " FROM ZIYARET_HAREKETLERI" _
                            & " WITH (NOLOCK) WHERE 1=1 " & sFilter

            ' Incremental mode orders by last-update date and then number; the other modes order
            ' by number only, which keeps the resume mode's MAX-based restart point consistent.
            If bOnlyModified = True Then
                .CommandText = .CommandText & "  ORDER BY zyrt_lastup_date,zyrt_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY zyrt_RECno "
            End If


            ' The server reader stays open for the whole loop while the local commands run on the
            ' separate local connection.
            adocmdSrvRd = .ExecuteReader
            Do While adocmdSrvRd.Read
                ' Counts rows processed so far, against glb_ProsesMaxRecord set above.
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                zyrt_RECno = IfDBNull(adocmdSrvRd("zyrt_RECno"), 0)
                zyrt_RECid_DBCno = IfDBNull(adocmdSrvRd("zyrt_RECid_DBCno"), 0)
                zyrt_RECid_RECno = IfDBNull(adocmdSrvRd("zyrt_RECid_RECno"), 0)
                zyrt_Spec_Rec_no = IfDBNull(adocmdSrvRd("zyrt_Spec_Rec_no"), 0)
                zyrt_iptal = IfDBNull(adocmdSrvRd("zyrt_iptal"), 0)
                zyrt_fileid = IfDBNull(adocmdSrvRd("zyrt_fileid"), 0)
                zyrt_hidden = IfDBNull(adocmdSrvRd("zyrt_hidden"), 0)
                zyrt_kilitli = IfDBNull(adocmdSrvRd("zyrt_kilitli"), 0)
                zyrt_degisti = IfDBNull(adocmdSrvRd("zyrt_degisti"), 0)
                zyrt_checksum = IfDBNull(adocmdSrvRd("zyrt_checksum"), 0)
                zyrt_create_user = IfDBNull(adocmdSrvRd("zyrt_create_user"), 0)
                zyrt_create_date = IfDBNull(adocmdSrvRd("zyrt_create_date"), DateSerial(1900, 1, 1))
                zyrt_lastup_user = IfDBNull(adocmdSrvRd("zyrt_lastup_user"), 0)
                zyrt_lastup_date = IfDBNull(adocmdSrvRd("zyrt_lastup_date"), DateSerial(1900, 1, 1))
                ' Apostrophes in server text become spaces before the local write, and
                ' Insert_Local and Update_Local apply the same replacement again.
                zyrt_special1 = Replace(IfDBNull(adocmdSrvRd("zyrt_special1"), ""), "'", " ")
                zyrt_special2 = Replace(IfDBNull(adocmdSrvRd("zyrt_special2"), ""), "'", " ")
                zyrt_special3 = Replace(IfDBNull(adocmdSrvRd("zyrt_special3"), ""), "'", " ")
                zyrt_firmano = IfDBNull(adocmdSrvRd("zyrt_firmano"), 0)
                zyrt_subeno = IfDBNull(adocmdSrvRd("zyrt_subeno"), 0)
                zyrt_bas_zamani = IfDBNull(adocmdSrvRd("zyrt_bas_zamani"), DateSerial(1900, 1, 1))
                zyrt_bit_zamani = IfDBNull(adocmdSrvRd("zyrt_bit_zamani"), DateSerial(1900, 1, 1))
                zyrt_CariKodu = Replace(IfDBNull(adocmdSrvRd("zyrt_CariKodu"), ""), "'", " ")
                zyrt_PersonelKodu = Replace(IfDBNull(adocmdSrvRd("zyrt_PersonelKodu"), ""), "'", " ")
                zyrt_tamamlandi_fl = IfDBNull(adocmdSrvRd("zyrt_tamamlandi_fl"), 0)
                zyrt_AdresNo = IfDBNull(adocmdSrvRd("zyrt_AdresNo"), 0)
                zyrt_Yetkili_ismi = Replace(IfDBNull(adocmdSrvRd("zyrt_Yetkili_ismi"), ""), "'", " ")
                zyrt_Yetkili_soyismi = Replace(IfDBNull(adocmdSrvRd("zyrt_Yetkili_soyismi"), ""), "'", " ")
                zyrt_Aciklama = Replace(IfDBNull(adocmdSrvRd("zyrt_Aciklama"), ""), "'", " ")
                zyrt_kodu = Replace(IfDBNull(adocmdSrvRd("zyrt_kodu"), ""), "'", " ")
                zyrt_Sor_MrkKodu = Replace(IfDBNull(adocmdSrvRd("zyrt_Sor_MrkKodu"), ""), "'", " ")
                zyrt_ProjeKodu = Replace(IfDBNull(adocmdSrvRd("zyrt_ProjeKodu"), ""), "'", " ")

                ' A direct insert is used when no filter is set (after the full delete) or in
                ' resume mode, where every fetched number is above the local maximum. In all other
                ' cases each row is first looked up by number.
                If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                    Insert_Local()
                Else
                    ' Assume a new row until the lookup below finds one with the same zyrt_RECno.
                    bInsert = True
                    adocmdLocalWrDel = New SqlCeCommand
                    adocmdLocalWrDel.Connection = dbConnCE
                    ' Existence is judged by zyrt_RECno alone. With a server row of 57 that is
                    ' already stored locally, the row is updated in place; otherwise it is
                    ' inserted with 57 as its key.
                    adocmdLocalWrDel.CommandText = "SELECT zyrt_RECno FROM ZIYARET_HAREKETLERI WHERE zyrt_RECno=" & zyrt_RECno & ""
                    adocmdLocalWrRd = adocmdLocalWrDel.ExecuteReader
                    If adocmdLocalWrRd.Read Then
                        bInsert = False
                    End If
                    adocmdLocalWrRd.Close()
                    adocmdLocalWrRd.Dispose()
                    adocmdLocalWrDel.Dispose()

                    ' Both calls use the server's zyrt_RECno; Insert_Local generates a local
                    ' number only if that value came back as 0.
                    If bInsert = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If
                ' Lets the user interface process events between rows so a cancel action can set
                ' glb_ProsesCanceled. The loop checks that flag after each row.
                Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit Do
                End If
            Loop
            adocmdSrvRd.Close()
            ' Returns True even after a cancel, so callers must check glb_ProsesCanceled to know
            ' whether the copy finished.
            Download_All_FromServer = True
            If bFlag = False Then
                StopDBConn()
            End If
            Exit Function
        End With
        Exit Function
' Shows the error and closes whichever readers were opened. The return value stays False, and
' local rows written before the error remain.
ErrHnd:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If IsNothing(adocmdSrvRd) = False Then
            adocmdSrvRd.Close()
        End If
        If IsNothing(adocmdLocalWrRd) = False Then
            adocmdLocalWrRd.Close()
        End If
        If IsNothing(adocmdLocalRd) = False Then
            adocmdLocalRd.Close()
        End If
        If bFlag = False Then
            StopDBConn()
        End If

        Exit Function
    End Function
    ''' <summary>
    ''' Drops the local table if it exists and does nothing when the local connection is closed.
    ''' Recreating it needs a new instance built without bNoControl, or a call to CreateTable_Local.
    ''' </summary>
    Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bExist As Boolean
        Dim adocmdTMP As New SqlCeCommand
        Dim adocmdTMPRdr As SqlCeDataReader

        bExist = False
        adocmdTMP.Connection = dbConnCE

        ' Same existence check as the constructor, so DROP TABLE is never issued on a missing
        ' table.
        adocmdTMP.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ZIYARET_HAREKETLERI'"
        adocmdTMPRdr = adocmdTMP.ExecuteReader
        If adocmdTMPRdr.Read Then
            bExist = True
        End If
        adocmdTMPRdr.Close()
        adocmdTMPRdr.Dispose()
        adocmdTMP.Dispose()

        ' The disposed command variable is replaced by a new command for the drop.
        If bExist = True Then
            adocmdTMP = New SqlCeCommand
            adocmdTMP.Connection = dbConnCE
            adocmdTMP.CommandText = "DROP TABLE ZIYARET_HAREKETLERI"
            adocmdTMP.ExecuteNonQuery()
            adocmdTMP.Dispose()
        End If

    End Sub

    Function UploadToServerQuery() As String
        ' On an error the handler shows a message and the function returns the empty string set
        ' below.
        On Error GoTo ErrHnd
        Dim strQuery As String
        UploadToServerQuery = ""
        strQuery = ""
        ' Zero selects the insert text and any other number the update text, as in UploadToServer.
        If zyrt_RECno = 0 Then
            ' The batch inserts without zyrt_RECno, copies the new identity into zyrt_RECid_RECno,
            ' and stores @@IDENTITY in @zyrt_RECno. Unlike UploadToServer, this object's
            ' zyrt_RECno is not changed, because nothing is executed here.
            UploadToServerQuery = ("INSERT INTO ZIYARET_HAREKETLERI (zyrt_RECid_DBCno,zyrt_RECid_RECno,zyrt_Spec_Rec_no,zyrt_iptal,zyrt_fileid,zyrt_hidden,zyrt_kilitli" _
                        & ", zyrt_degisti,zyrt_checksum,zyrt_create_user,zyrt_create_date,zyrt_lastup_user,zyrt_lastup_date,zyrt_special1" _
                        & ", zyrt_special2,zyrt_special3,zyrt_firmano,zyrt_subeno,zyrt_bas_zamani,zyrt_bit_zamani,zyrt_CariKodu" _
                        & ", zyrt_PersonelKodu,zyrt_tamamlandi_fl,zyrt_AdresNo,zyrt_Yetkili_ismi,zyrt_Yetkili_soyismi,zyrt_Aciklama,zyrt_kodu" _
                        & ", zyrt_Sor_MrkKodu,zyrt_ProjeKodu" _
                        & ") VALUES (" _
                        & " " & zyrt_RECid_DBCno & "," _
                        & "" & zyrt_RECid_RECno & "," _
                        & "" & zyrt_Spec_Rec_no & "," _
                        & "" & zyrt_iptal & "," _
                        & "" & zyrt_fileid & "," _
                        & "" & zyrt_hidden & "," _
                        & "" & zyrt_kilitli & "," _
                        & "" & zyrt_degisti & "," _
                        & "" & zyrt_checksum & "," _
                        & "" & glb_User_no & ", GETDATE()," _
                        & "" & glb_User_no & ",GETDATE(),'" _
                        & "" & Replace(Trim(zyrt_special1), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_special2), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_special3), "'", " ") & "'," _
                        & "" & zyrt_firmano & "," _
                        & "" & zyrt_subeno & "," _
                        & "" & SQLDateTime(zyrt_bas_zamani) & "," _
                        & "" & SQLDateTime(zyrt_bit_zamani) & ", '" _
                        & "" & Replace(Trim(zyrt_CariKodu), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_PersonelKodu), "'", " ") & "'," _
                        & "" & zyrt_tamamlandi_fl & "," _
                        & "" & zyrt_AdresNo & ",'" _
                        & "" & Replace(Trim(zyrt_Yetkili_ismi), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_Yetkili_soyismi), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_Aciklama), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_kodu), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_Sor_MrkKodu), "'", " ") & "','" _
                        & "" & Replace(Trim(zyrt_ProjeKodu), "'", " ") & "'  )" & vbCrLf _
                        & "UPDATE ZIYARET_HAREKETLERI SET zyrt_RECid_RECno=zyrt_RECno WHERE zyrt_RECno=@@IDENTITY" & vbCrLf _
                        & "SELECT @zyrt_RECno=@@IDENTITY" & vbCrLf _
                        )
        Else
            ' Same SET list as the update in UploadToServer: the creation date is left alone and
            ' the last-update date becomes GETDATE() on the server.
            UploadToServerQuery = "UPDATE ZIYARET_HAREKETLERI SET " _
                            & "zyrt_RECid_DBCno = " & zyrt_RECid_DBCno & "" _
                            & ",zyrt_RECid_RECno = " & zyrt_RECid_RECno & "" _
                            & ",zyrt_Spec_Rec_no = " & zyrt_Spec_Rec_no & "" _
                            & ",zyrt_iptal = " & zyrt_iptal & "" _
                            & ",zyrt_fileid = " & zyrt_fileid & "" _
                            & ",zyrt_hidden = " & zyrt_hidden & "" _
                            & ",zyrt_kilitli = " & zyrt_kilitli & "" _
                            & ",zyrt_degisti = " & zyrt_degisti & "" _
                            & ",zyrt_checksum = " & zyrt_checksum & "" _
                            & ",zyrt_create_user = " & zyrt_create_user & "" _
                            & ",zyrt_lastup_user = " & zyrt_lastup_user & "" _
                            & ",zyrt_lastup_date = GETDATE()" _
                            & ",zyrt_special1 = '" & Replace(Trim(zyrt_special1), "'", " ") & "'" _
                            & ",zyrt_special2 = '" & Replace(Trim(zyrt_special2), "'", " ") & "'" _
                            & ",zyrt_special3 = '" & Replace(Trim(zyrt_special3), "'", " ") & "'" _
                            & ",zyrt_firmano = " & zyrt_firmano & "" _
                            & ",zyrt_subeno = " & zyrt_subeno & "" _
                            & ",zyrt_bas_zamani = " & SQLDateTime(zyrt_bas_zamani) & "" _
                            & ",zyrt_bit_zamani = " & SQLDateTime(zyrt_bit_zamani) & "" _
                            & ",zyrt_CariKodu = '" & Replace(Trim(zyrt_CariKodu), "'", " ") & "'" _
                            & ",zyrt_PersonelKodu = '" & Replace(Trim(zyrt_PersonelKodu), "'", " ") & "'" _
                            & ",zyrt_tamamlandi_fl = " & zyrt_tamamlandi_fl & "" _
                            & ",zyrt_AdresNo = " & zyrt_AdresNo & "" _
                            & ",zyrt_Yetkili_ismi = '" & Replace(Trim(zyrt_Yetkili_ismi), "'", " ") & "'" _
                            & ",zyrt_Yetkili_soyismi = '" & Replace(Trim(zyrt_Yetkili_soyismi), "'", " ") & "'" _
                            & ",zyrt_Aciklama = '" & Replace(Trim(zyrt_Aciklama), "'", " ") & "'" _
                            & ",zyrt_kodu = '" & Replace(Trim(zyrt_kodu), "'", " ") & "'" _
                            & ",zyrt_Sor_MrkKodu = '" & Replace(Trim(zyrt_Sor_MrkKodu), "'", " ") & "'" _
                            & ",zyrt_ProjeKodu = '" & Replace(Trim(zyrt_ProjeKodu), "'", " ") & "'" _
                            & " WHERE zyrt_RECno = " & zyrt_RECno & ""
            ' For an update, @zyrt_RECno gets the existing number, so a batch reading @zyrt_RECno
            ' after either branch gets the row's server number. For example, with zyrt_RECno 314
            ' the text ends with "SELECT @zyrt_RECno=314".
            UploadToServerQuery = UploadToServerQuery & vbCrLf & "SELECT @zyrt_RECno=" & zyrt_RECno & vbCrLf
        End If
        Exit Function
' Any error while building the text shows its number and description, and the caller receives the
' empty string.
ErrHnd:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
