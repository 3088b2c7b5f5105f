Imports system.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' Keeps one stock price-change record in public fields and moves it between a local SQL Server CE
''' table (dbConnCE) and a table of the same name on a remote SQL Server (dbConn). Creating an
''' instance makes the local table if the CE connection is open and the table is missing. The local
''' methods build SQL text straight from the fields and find the row by fid_RECno, and the Select
''' methods copy a found row back into the same fields. UploadToServer sends the fields to the
''' server and takes back the server-assigned fid_RECno. Download_All_FromServer reads server rows
''' one by one into these same fields and writes each locally through Insert_Local or Update_Local,
''' so afterwards the object holds the last row processed. The remote connection is opened on demand
''' through StartDBConn and closed through StopDBConn only by the method that opened it.
''' </summary>
Public Class clsSTOK_FIYAT_DEGISIKLIKLERI
    ''' <summary>
    ''' Row key for every single-row method here: each WHERE clause matches on it. A value of 0
    ''' means "not yet numbered": Insert_Local then takes the next local number, and UploadToServer
    ''' inserts instead of updating.
    ''' </summary>
    Public fid_RECno As Long = 0
    Public fid_RECid_DBCno As Integer = 0
    Public fid_RECid_RECno As Long = 0
    Public fid_SpecRecNo As Long = 0
    Public fid_iptal As Long = 0
    Public fid_fileid As Integer = 0
    Public fid_hidden As Long = 0
    Public fid_kilitli As Long = 0
    Public fid_degisti As Long = 0
    Public fid_checksum As Long = 0
    Public fid_create_user As Integer = 0
    ''' <summary>
    ''' 1900-01-01 is the "no date" value here; the Select and Download methods put the same date
    ''' back when a date column is NULL.
    ''' </summary>
    Public fid_create_date As Date = DateSerial(1900, 1, 1)
    Public fid_lastup_user As Integer = 0
    Public fid_lastup_date As Date = DateSerial(1900, 1, 1)
    Public fid_special1 As String = ""
    Public fid_special2 As String = ""
    Public fid_special3 As String = ""
    Public fid_evrak_satir_no As Long = 0
    Public fid_evrak_seri_no As String = ""
    Public fid_evrak_sira_no As Long = 0
    Public fid_evrak_tarih As Date = DateSerial(1900, 1, 1)
    Public fid_belge_no As String = ""
    Public fid_belge_tarih As Date = DateSerial(1900, 1, 1)
    Public fid_stok_kod As String = ""
    Public fid_tarih As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' Stored as INT but held as Byte, so any value read back into this field must lie in 0–255 or
    ''' the conversion overflows; fid_fiyat_deg_neden and the two doviz fields follow the same rule.
    ''' </summary>
    Public fid_saat As Byte = 0
    Public fid_fiyat_deg_neden As Byte = 0
    Public fid_fiyat_no As Long = 0
    Public fid_eskifiy_tutar As Double = 0
    Public fid_eskifiy_doviz As Byte = 0
    Public fid_eskifiy_iskonto As String = ""
    Public fid_eskifiy_opno As Long = 0
    Public fid_yenifiy_tutar As Double = 0
    Public fid_yenifiy_doviz As Byte = 0
    Public fid_yenifiy_iskonto As String = ""
    Public fid_yenifiy_opno As Long = 0
    Public fid_yapildi_fl As Byte = 0
    Public fid_eski_karorani As Double = 0
    Public fid_yeni_karorani As Double = 0
    Public fid_depo_no As Long = 0
    Public fid_prof_RECid_DBCno As Integer = 0
    Public fid_prof_RECid_RECno As Long = 0
    ''' <summary>
    ''' Has no initializer, so it starts at 0. It is written and read only by the local methods; it
    ''' is not in any server column list, so uploads never send it and downloads never change it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1" in Download_All_FromServer, so it must be empty or
    ''' begin with AND, e.g. " AND fid_depo_no=3". Download_All_FromServer may extend it while it
    ''' runs but restores the caller's value at the end.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local table with an identity MID column as primary key and one column per field.
    ''' fid_RECno is not a key or unique here, so it stays unique only through the way Insert_Local
    ''' and the download assign it. CREATE TABLE fails if the table already exists, which is why the
    ''' constructor checks INFORMATION_SCHEMA first.
    ''' </summary>
    Function CreateTable_Local()
        Dim SqlCmd2 As New SqlServerCe.SqlCeCommand
        With SqlCmd2
            .Connection = dbConnCE
            ' The column widths bound what can be stored. The Long fields go into 32-bit INT
            ' columns, fid_stok_kod has room for 25 characters, fid_belge_no for 15, and the
            ' special, seri_no and iskonto strings for 4 each.
            .CommandText = "CREATE TABLE STOK_FIYAT_DEGISIKLIKLERI(MID INT IDENTITY(1,1) PRIMARY KEY " & _
             ",fid_RECno INT DEFAULT 0 " & _
             " ,fid_RECid_DBCno INT DEFAULT 0 " & _
             ",fid_RECid_RECno INT DEFAULT 0 " & _
             ",fid_SpecRecNo INT DEFAULT 0 " & _
             ",fid_iptal INT DEFAULT 0 " & _
             ",fid_fileid INT DEFAULT 0 " & _
             ",fid_hidden INT DEFAULT 0 " & _
             ",fid_kilitli INT DEFAULT 0  " & _
             ",fid_degisti INT DEFAULT 0 " & _
             ",fid_checksum INT DEFAULT 0 " & _
             ",fid_create_user INT DEFAULT 0 " & _
             ",fid_create_date DATETIME DEFAULT 0 " & _
             ",fid_lastup_user INT DEFAULT 0 " & _
             ",fid_lastup_date DATETIME DEFAULT 0 " & _
             ",fid_special1 nVARCHAR(4)  DEFAULT '' " & _
             ",fid_special2 nVARCHAR(4)  DEFAULT ''" & _
             ",fid_special3 nVARCHAR(4)  DEFAULT ''" & _
             ",fid_evrak_satir_no INT DEFAULT 0 " & _
             ",fid_evrak_seri_no nVARCHAR(4)  DEFAULT ''" & _
             ",fid_evrak_sira_no INT DEFAULT 0 " & _
             ",fid_evrak_tarih DATETIME DEFAULT 0 " & _
             ",fid_belge_no nVARCHAR(15)  DEFAULT '' " & _
             ",fid_belge_tarih DATETIME DEFAULT 0 " & _
             ",fid_stok_kod nVARCHAR(25)  DEFAULT ''" & _
             ",fid_tarih DATETIME DEFAULT 0 " & _
             ",fid_saat INT DEFAULT 0 " & _
             ",fid_fiyat_deg_neden INT DEFAULT 0 " & _
             ",fid_fiyat_no INT DEFAULT 0 " & _
             ",fid_eskifiy_tutar FLOAT DEFAULT 0  " & _
             ",fid_eskifiy_doviz INT DEFAULT 0 " & _
             ",fid_eskifiy_iskonto nVARCHAR(4)  DEFAULT ''" & _
             ",fid_eskifiy_opno INT DEFAULT 0 " & _
             ",fid_yenifiy_tutar FLOAT DEFAULT 0 " & _
             ",fid_yenifiy_doviz INT DEFAULT 0 " & _
             ",fid_yenifiy_iskonto nVARCHAR(4)  DEFAULT ''" & _
             ",fid_yenifiy_opno INT DEFAULT 0  " & _
             ",fid_yapildi_fl INT DEFAULT 0 " & _
             ",fid_eski_karorani FLOAT DEFAULT 0 " & _
             ",fid_yeni_karorani FLOAT DEFAULT 0 " & _
             ",fid_depo_no INT DEFAULT 0 " & _
             ",fid_prof_RECid_DBCno INT DEFAULT 0 " & _
             ",fid_prof_RECid_RECno INT DEFAULT 0 " & _
             ",bTransfer INT DEFAULT 0" & _
             ")"
            ' There is no error handling, so any failure, such as the table already existing, is
            ' raised to the caller.
            .ExecuteNonQuery()

            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Appends the current fields as a new local row. When fid_RECno is 0, it first gives the
    ''' record the highest local fid_RECno plus one and keeps that number in the field, so the
    ''' caller can see it. A nonzero fid_RECno, such as one downloaded from the server, is written
    ''' unchanged.
    ''' </summary>
    Function Insert_Local()
        Dim SqlCmd As New SqlServerCe.SqlCeCommand
        Dim SqlCmdCont As New SqlServerCe.SqlCeCommand
        If fid_RECno = 0 Then
            Dim cDr As SqlServerCe.SqlCeDataReader
            With SqlCmdCont
                .Connection = dbConnCE
                ' Scans the whole table without any filter, so numbering is table-wide. For
                ' example, if the highest stored value is 41, the new row gets 42.
                .CommandText = "SELECT MAX(fid_RECno) as MAXID FROM STOK_FIYAT_DEGISIKLIKLERI WHERE 1=1 "
                cDr = .ExecuteReader
                If cDr.Read Then
                    ' MAX over an empty table yields one row with NULL. Skipping the assignment
                    ' then leaves fid_RECno at 0, and the increment below makes the first row 1.
                    If Not IsDBNull(cDr.Item("MAXID")) Then
                        fid_RECno = cDr.Item("MAXID")
                    End If
                End If
                cDr.Close()
                cDr.Dispose()

                .Dispose()
            End With
            fid_RECno = fid_RECno + 1
        End If
        With SqlCmd
            .Connection = dbConnCE
            ' String fields are trimmed, and each single quote in them becomes a space so the
            ' quoted literal keeps its bounds; for example, "A'B" is stored as "A B". Doubles go
            ' through CommaToPoint and dates through SQLDateTime before they are spliced into the
            ' text.
            .CommandText = "INSERT INTO STOK_FIYAT_DEGISIKLIKLERI (" & _
            "fid_RECno, fid_RECid_DBCno,fid_RECid_RECno,fid_SpecRecNo,fid_iptal,fid_fileid,fid_hidden,fid_kilitli, " & _
            "fid_degisti,fid_checksum,fid_create_user,fid_create_date,fid_lastup_user,fid_lastup_date,fid_special1, " & _
            "fid_special2,fid_special3,fid_evrak_satir_no,fid_evrak_seri_no,fid_evrak_sira_no,fid_evrak_tarih,fid_belge_no, " & _
            "fid_belge_tarih,fid_stok_kod,fid_tarih,fid_saat,fid_fiyat_deg_neden,fid_fiyat_no,fid_eskifiy_tutar, " & _
            "fid_eskifiy_doviz,fid_eskifiy_iskonto,fid_eskifiy_opno,fid_yenifiy_tutar,fid_yenifiy_doviz,fid_yenifiy_iskonto,fid_yenifiy_opno, " & _
            "fid_yapildi_fl,fid_eski_karorani,fid_yeni_karorani,fid_depo_no,fid_prof_RECid_DBCno,fid_prof_RECid_RECno,bTransfer" & _
            ") VALUES (" & _
             fid_RECno & ", " & fid_RECid_DBCno & "," & _
             fid_RECid_RECno & "," & _
             fid_SpecRecNo & "," & _
             fid_iptal & "," & _
             fid_fileid & "," & _
             fid_hidden & "," & _
             fid_kilitli & ", " & _
             fid_degisti & "," & _
             fid_checksum & "," & _
             fid_create_user & "," & _
             SQLDateTime(fid_create_date) & "," & _
             fid_lastup_user & "," & _
             SQLDateTime(fid_lastup_date) & ",'" & _
             Replace(Trim(fid_special1), "'", " ") & "', '" & _
             Replace(Trim(fid_special2), "'", " ") & "','" & _
             Replace(Trim(fid_special3), "'", " ") & "'," & _
             fid_evrak_satir_no & ",'" & _
             Replace(Trim(fid_evrak_seri_no), "'", " ") & "'," & _
             fid_evrak_sira_no & "," & _
             SQLDateTime(fid_evrak_tarih) & ",'" & _
             Replace(Trim(fid_belge_no), "'", " ") & "', " & _
             SQLDateTime(fid_belge_tarih) & ",'" & _
             Replace(Trim(fid_stok_kod), "'", " ") & "'," & _
             SQLDateTime(fid_tarih) & "," & _
             fid_saat & "," & _
             fid_fiyat_deg_neden & "," & _
             fid_fiyat_no & "," & _
             CommaToPoint(fid_eskifiy_tutar) & ", " & _
             fid_eskifiy_doviz & ",'" & _
             Replace(Trim(fid_eskifiy_iskonto), "'", " ") & "'," & _
             fid_eskifiy_opno & "," & _
             CommaToPoint(fid_yenifiy_tutar) & "," & _
             fid_yenifiy_doviz & ",'" & _
             Replace(Trim(fid_yenifiy_iskonto), "'", " ") & "'," & _
             fid_yenifiy_opno & ", " & _
             fid_yapildi_fl & "," & _
             CommaToPoint(fid_eski_karorani) & "," & _
             CommaToPoint(fid_yeni_karorani) & "," & _
             fid_depo_no & "," & _
             fid_prof_RECid_DBCno & "," & _
             fid_prof_RECid_RECno & "," & _
             bTransfer & _
            ")"
            .ExecuteNonQuery()

            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Overwrites every column of each local row whose fid_RECno equals the field. If no row
    ''' matches, the statement changes nothing and raises no error, so the caller must check first
    ''' (Download_All_FromServer does) or the change is silently lost.
    ''' </summary>
    Function Update_Local()
        Dim SqlCmd As New SqlServerCe.SqlCeCommand
        With SqlCmd
            .Connection = dbConnCE
            ' fid_RECno is set to its own value, so an update never moves a row to a different
            ' key.
            .CommandText = "UPDATE STOK_FIYAT_DEGISIKLIKLERI SET " & _
        "fid_RECno = " & fid_RECno & "," & _
        "fid_RECid_DBCno = " & fid_RECid_DBCno & "," & _
        "fid_RECid_RECno = " & fid_RECid_RECno & "," & _
        "fid_SpecRecNo = " & fid_SpecRecNo & "," & _
        "fid_iptal = " & fid_iptal & "," & _
        "fid_fileid = " & fid_fileid & "," & _
        "fid_hidden = " & fid_hidden & "," & _
        "fid_kilitli = " & fid_kilitli & "," & _
        "fid_degisti = " & fid_degisti & "," & _
        "fid_checksum = " & fid_checksum & "," & _
        "fid_create_user = " & fid_create_user & "," & _
        "fid_create_date = " & SQLDateTime(fid_create_date) & "," & _
        "fid_lastup_user = " & fid_lastup_user & "," & _
        "fid_lastup_date = " & SQLDateTime(fid_lastup_date) & "," & _
        "fid_special1 = '" & Replace(Trim(fid_special1), "'", " ") & "'," & _
        "fid_special2 = '" & Replace(Trim(fid_special2), "'", " ") & "'," & _
        "fid_special3 = '" & Replace(Trim(fid_special3), "'", " ") & "'," & _
        "fid_evrak_satir_no = " & fid_evrak_satir_no & "," & _
        "fid_evrak_seri_no = '" & Replace(Trim(fid_evrak_seri_no), "'", " ") & "'," & _
        "fid_evrak_sira_no = " & fid_evrak_sira_no & "," & _
        "fid_evrak_tarih = " & SQLDateTime(fid_evrak_tarih) & "," & _
        "fid_belge_no = '" & Replace(Trim(fid_belge_no), "'", " ") & "'," & _
        "fid_belge_tarih = " & SQLDateTime(fid_belge_tarih) & "," & _
        "fid_stok_kod = '" & Replace(Trim(fid_stok_kod), "'", " ") & "'," & _
        "fid_tarih = " & SQLDateTime(fid_tarih) & "," & _
        "fid_saat = " & fid_saat & "," & _
        "fid_fiyat_deg_neden = " & fid_fiyat_deg_neden & "," & _
        "fid_fiyat_no = " & fid_fiyat_no & "," & _
        "fid_eskifiy_tutar = " & CommaToPoint(fid_eskifiy_tutar) & "," & _
        "fid_eskifiy_doviz = " & fid_eskifiy_doviz & "," & _
        "fid_eskifiy_iskonto = '" & Replace(Trim(fid_eskifiy_iskonto), "'", " ") & "'," & _
        "fid_eskifiy_opno = " & fid_eskifiy_opno & "," & _
        "fid_yenifiy_tutar = " & CommaToPoint(fid_yenifiy_tutar) & "," & _
        "fid_yenifiy_doviz = " & fid_yenifiy_doviz & "," & _
        "fid_yenifiy_iskonto = '" & Replace(Trim(fid_yenifiy_iskonto), "'", " ") & "'," & _
        "fid_yenifiy_opno = " & fid_yenifiy_opno & "," & _
        "fid_yapildi_fl = " & fid_yapildi_fl & "," & _
        "fid_eski_karorani = " & CommaToPoint(fid_eski_karorani) & "," & _
        "fid_yeni_karorani = " & CommaToPoint(fid_yeni_karorani) & "," & _
        "fid_depo_no = " & fid_depo_no & "," & _
        "fid_prof_RECid_DBCno = " & fid_prof_RECid_DBCno & "," & _
        "fid_prof_RECid_RECno = " & fid_prof_RECid_RECno & " " & _
             ",bTransfer = " & bTransfer & _
        " WHERE fid_RECno = " & fid_RECno

            .ExecuteNonQuery()

            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row carrying this fid_RECno. The object's fields keep their values, so
    ''' the same record could be written back with Insert_Local.
    ''' </summary>
    Sub Delete_Local()
        Dim SqlCmd As New SqlServerCe.SqlCeCommand
        With SqlCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_FIYAT_DEGISIKLIKLERI WHERE fid_RECno = " & fid_RECno
            .ExecuteNonQuery()

            .Dispose()
        End With
    End Sub


    ''' <summary>
    ''' Loads the local row with this fid_RECno into the fields. It returns False without touching
    ''' the fields when the CE connection is not open or no row matches; it returns True after
    ''' overwriting all fields, bTransfer included.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim SqlCmd As New SqlServerCe.SqlCeCommand
        Dim DrTemp As SqlServerCe.SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With SqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_FIYAT_DEGISIKLIKLERI WHERE fid_RECno = " & fid_RECno
            DrTemp = .ExecuteReader
            If DrTemp.Read Then
                ' IfDBNull puts the given default in place of a NULL column, matching the initial
                ' values of the fields.
                fid_RECno = IfDBNull(DrTemp.Item("fid_RECno"), 0)
                fid_RECid_DBCno = IfDBNull(DrTemp.Item("fid_RECid_DBCno"), 0)
                fid_RECid_RECno = IfDBNull(DrTemp.Item("fid_RECid_RECno"), 0)
                fid_SpecRecNo = IfDBNull(DrTemp.Item("fid_SpecRecNo"), 0)
                fid_iptal = IfDBNull(DrTemp.Item("fid_iptal"), 0)
                fid_fileid = IfDBNull(DrTemp.Item("fid_fileid"), 0)
                fid_hidden = IfDBNull(DrTemp.Item("fid_hidden"), 0)
                fid_kilitli = IfDBNull(DrTemp.Item("fid_kilitli"), 0)
                fid_degisti = IfDBNull(DrTemp.Item("fid_degisti"), 0)
                fid_checksum = IfDBNull(DrTemp.Item("fid_checksum"), 0)
                fid_create_user = IfDBNull(DrTemp.Item("fid_create_user"), 0)
                fid_create_date = IfDBNull(DrTemp.Item("fid_create_date"), DateSerial(1900, 1, 1))
                fid_lastup_user = IfDBNull(DrTemp.Item("fid_lastup_user"), 0)
                fid_lastup_date = IfDBNull(DrTemp.Item("fid_lastup_date"), DateSerial(1900, 1, 1))
                fid_special1 = IfDBNull(DrTemp.Item("fid_special1"), "")
                fid_special2 = IfDBNull(DrTemp.Item("fid_special2"), "")
                fid_special3 = IfDBNull(DrTemp.Item("fid_special3"), "")
                fid_evrak_satir_no = IfDBNull(DrTemp.Item("fid_evrak_satir_no"), 0)
                fid_evrak_seri_no = IfDBNull(DrTemp.Item("fid_evrak_seri_no"), "")
                fid_evrak_sira_no = IfDBNull(DrTemp.Item("fid_evrak_sira_no"), 0)
                fid_evrak_tarih = IfDBNull(DrTemp.Item("fid_evrak_tarih"), DateSerial(1900, 1, 1))
                fid_belge_no = IfDBNull(DrTemp.Item("fid_belge_no"), "")
                fid_belge_tarih = IfDBNull(DrTemp.Item("fid_belge_tarih"), DateSerial(1900, 1, 1))
                fid_stok_kod = IfDBNull(DrTemp.Item("fid_stok_kod"), "")
                fid_tarih = IfDBNull(DrTemp.Item("fid_tarih"), DateSerial(1900, 1, 1))
                fid_saat = IfDBNull(DrTemp.Item("fid_saat"), 0)
                fid_fiyat_deg_neden = IfDBNull(DrTemp.Item("fid_fiyat_deg_neden"), 0)
                fid_fiyat_no = IfDBNull(DrTemp.Item("fid_fiyat_no"), 0)
                fid_eskifiy_tutar = IfDBNull(DrTemp.Item("fid_eskifiy_tutar"), 0)
                fid_eskifiy_doviz = IfDBNull(DrTemp.Item("fid_eskifiy_doviz"), 0)
                fid_eskifiy_iskonto = IfDBNull(DrTemp.Item("fid_eskifiy_iskonto"), "")
                fid_eskifiy_opno = IfDBNull(DrTemp.Item("fid_eskifiy_opno"), 0)
                fid_yenifiy_tutar = IfDBNull(DrTemp.Item("fid_yenifiy_tutar"), 0)
                fid_yenifiy_doviz = IfDBNull(DrTemp.Item("fid_yenifiy_doviz"), 0)
                fid_yenifiy_iskonto = IfDBNull(DrTemp.Item("fid_yenifiy_iskonto"), "")
                fid_yenifiy_opno = IfDBNull(DrTemp.Item("fid_yenifiy_opno"), 0)
                fid_yapildi_fl = IfDBNull(DrTemp.Item("fid_yapildi_fl"), 0)
                fid_eski_karorani = IfDBNull(DrTemp.Item("fid_eski_karorani"), 0)
                fid_yeni_karorani = IfDBNull(DrTemp.Item("fid_yeni_karorani"), 0)
                fid_depo_no = IfDBNull(DrTemp.Item("fid_depo_no"), 0)
                fid_prof_RECid_DBCno = IfDBNull(DrTemp.Item("fid_prof_RECid_DBCno"), 0)
                fid_prof_RECid_RECno = IfDBNull(DrTemp.Item("fid_prof_RECid_RECno"), 0)

                ' Read without a NULL fallback; Insert_Local always writes a value here, and the
                ' column defaults to 0.
                bTransfer = DrTemp.Item("bTransfer")
                Select_Local = True
            End If
            DrTemp.Close()
            DrTemp.Dispose()
            .Dispose()
        End With
    End Function


    ''' <summary>
    ''' Same lookup as Select_Local but against the server, returning True only when a row with this
    ''' fid_RECno exists there. If the connection cannot be opened, it shows a message box and
    ''' returns False. bTransfer is not selected, so it keeps its current value.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim SL_Connection As Boolean
        Dim DrRec As SqlDataReader
        Dim SqlCmd As New SqlClient.SqlCommand
        Select_Online = False
        ' SL_Connection records whether the connection was already open, so that only a connection
        ' opened here is closed again at the end.
        If dbConn.State <> ConnectionState.Open Then
            SL_Connection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            SL_Connection = True
        End If

        With SqlCmd
            .Connection = dbConn
            .CommandText = "SELECT " & _
            "fid_RECno, " & _
            "fid_RECid_DBCno,fid_RECid_RECno,fid_SpecRecNo,fid_iptal,fid_fileid,fid_hidden,fid_kilitli, " & _
            "fid_degisti,fid_checksum,fid_create_user,fid_create_date,fid_lastup_user,fid_lastup_date,fid_special1, " & _
            "fid_special2,fid_special3,fid_evrak_satir_no,fid_evrak_seri_no,fid_evrak_sira_no,fid_evrak_tarih,fid_belge_no, " & _
            "fid_belge_tarih,fid_stok_kod,fid_tarih,fid_saat,fid_fiyat_deg_neden,fid_fiyat_no,fid_eskifiy_tutar, " & _
            "fid_eskifiy_doviz,fid_eskifiy_iskonto,fid_eskifiy_opno,fid_yenifiy_tutar,fid_yenifiy_doviz,fid_yenifiy_iskonto,fid_yenifiy_opno, " & _
            "fid_yapildi_fl,fid_eski_karorani,fid_yeni_karorani,fid_depo_no,fid_prof_RECid_DBCno,fid_prof_RECid_RECno " & _
            "FROM STOK_FIYAT_DEGISIKLIKLERI WHERE fid_RECno = " & fid_RECno
            DrRec = .ExecuteReader

            If DrRec.Read Then
                fid_RECno = IfDBNull(DrRec.Item("fid_RECno"), 0)
                fid_RECid_DBCno = IfDBNull(DrRec.Item("fid_RECid_DBCno"), 0)
                fid_RECid_RECno = IfDBNull(DrRec.Item("fid_RECid_RECno"), 0)
                fid_SpecRecNo = IfDBNull(DrRec.Item("fid_SpecRecNo"), 0)
                fid_iptal = IfDBNull(DrRec.Item("fid_iptal"), 0)
                fid_fileid = IfDBNull(DrRec.Item("fid_fileid"), 0)
                fid_hidden = IfDBNull(DrRec.Item("fid_hidden"), 0)
                fid_kilitli = IfDBNull(DrRec.Item("fid_kilitli"), 0)
                fid_degisti = IfDBNull(DrRec.Item("fid_degisti"), 0)
                fid_checksum = IfDBNull(DrRec.Item("fid_checksum"), 0)
                fid_create_user = IfDBNull(DrRec.Item("fid_create_user"), 0)
                fid_create_date = IfDBNull(DrRec.Item("fid_create_date"), DateSerial(1900, 1, 1))
                fid_lastup_user = IfDBNull(DrRec.Item("fid_lastup_user"), 0)
                fid_lastup_date = IfDBNull(DrRec.Item("fid_lastup_date"), DateSerial(1900, 1, 1))
                fid_special1 = IfDBNull(DrRec.Item("fid_special1"), "")
                fid_special2 = IfDBNull(DrRec.Item("fid_special2"), "")
                fid_special3 = IfDBNull(DrRec.Item("fid_special3"), "")
                fid_evrak_satir_no = IfDBNull(DrRec.Item("fid_evrak_satir_no"), 0)
                fid_evrak_seri_no = IfDBNull(DrRec.Item("fid_evrak_seri_no"), "")
                fid_evrak_sira_no = IfDBNull(DrRec.Item("fid_evrak_sira_no"), 0)
                fid_evrak_tarih = IfDBNull(DrRec.Item("fid_evrak_tarih"), DateSerial(1900, 1, 1))
                fid_belge_no = IfDBNull(DrRec.Item("fid_belge_no"), "")
                fid_belge_tarih = IfDBNull(DrRec.Item("fid_belge_tarih"), DateSerial(1900, 1, 1))
                fid_stok_kod = IfDBNull(DrRec.Item("fid_stok_kod"), "")
                fid_tarih = IfDBNull(DrRec.Item("fid_tarih"), DateSerial(1900, 1, 1))
                fid_saat = IfDBNull(DrRec.Item("fid_saat"), 0)
                fid_fiyat_deg_neden = IfDBNull(DrRec.Item("fid_fiyat_deg_neden"), 0)
                fid_fiyat_no = IfDBNull(DrRec.Item("fid_fiyat_no"), 0)
                fid_eskifiy_tutar = IfDBNull(DrRec.Item("fid_eskifiy_tutar"), 0)
                fid_eskifiy_doviz = IfDBNull(DrRec.Item("fid_eskifiy_doviz"), 0)
                fid_eskifiy_iskonto = IfDBNull(DrRec.Item("fid_eskifiy_iskonto"), "")
                fid_eskifiy_opno = IfDBNull(DrRec.Item("fid_eskifiy_opno"), 0)
                fid_yenifiy_tutar = IfDBNull(DrRec.Item("fid_yenifiy_tutar"), 0)
                fid_yenifiy_doviz = IfDBNull(DrRec.Item("fid_yenifiy_doviz"), 0)
                fid_yenifiy_iskonto = IfDBNull(DrRec.Item("fid_yenifiy_iskonto"), "")
                fid_yenifiy_opno = IfDBNull(DrRec.Item("fid_yenifiy_opno"), 0)
                fid_yapildi_fl = IfDBNull(DrRec.Item("fid_yapildi_fl"), 0)
                fid_eski_karorani = IfDBNull(DrRec.Item("fid_eski_karorani"), 0)
                fid_yeni_karorani = IfDBNull(DrRec.Item("fid_yeni_karorani"), 0)
                fid_depo_no = IfDBNull(DrRec.Item("fid_depo_no"), 0)
                fid_prof_RECid_DBCno = IfDBNull(DrRec.Item("fid_prof_RECid_DBCno"), 0)
                fid_prof_RECid_RECno = IfDBNull(DrRec.Item("fid_prof_RECid_RECno"), 0)

                Select_Online = True
            End If
            ' The reader is closed before StopDBConn is called, so no open reader remains on a
            ' connection that is about to close.
            DrRec.Close()
            If SL_Connection = False Then
                StopDBConn()
            End If
        End With
    End Function

    ''' <summary>
    ''' Writes the record to the server and returns True on success. On any runtime error it jumps
    ''' to HataVarControl, shows the error number and text, cleans up and returns False. The local
    ''' connection must also be open, although only the server is written to.
    ''' </summary>
    Function UploadToServer() As Boolean
        On Error GoTo HataVarControl

        Dim localSL_Connection As Boolean
        Dim SqlCmd As New SqlClient.SqlCommand
        Dim bInsert As Boolean

        Dim drtmp As SqlDataReader

        UploadToServer = False

        ' Precondition check: without an open local connection nothing is sent and False is
        ' returned.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            localSL_Connection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            localSL_Connection = True
        End If


        With SqlCmd
            .Connection = dbConn
            ' fid_RECno alone chooses between INSERT and UPDATE. For example, a new record with
            ' fid_RECno 0 is inserted and comes back with the server's number, for instance 57, so
            ' a second call updates row 57 instead of adding a duplicate.
            bInsert = True
            If fid_RECno = 0 Then
                bInsert = True
            Else
                bInsert = False
            End If
            If bInsert = True Then
                ' fid_RECno is left out so that the server assigns it as an identity. Both user
                ' columns are set to glb_User_no and both dates to the server's GETDATE(), so the
                ' fid_create_* and fid_lastup_* fields of the object are not sent.
                .CommandText = "INSERT INTO STOK_FIYAT_DEGISIKLIKLERI (" & _
                    "fid_RECid_DBCno,fid_RECid_RECno,fid_SpecRecNo,fid_iptal,fid_fileid,fid_hidden,fid_kilitli, " & _
                    "fid_degisti,fid_checksum,fid_create_user,fid_create_date,fid_lastup_user,fid_lastup_date,fid_special1, " & _
                    "fid_special2,fid_special3,fid_evrak_satir_no,fid_evrak_seri_no,fid_evrak_sira_no,fid_evrak_tarih,fid_belge_no, " & _
                    "fid_belge_tarih,fid_stok_kod,fid_tarih,fid_saat,fid_fiyat_deg_neden,fid_fiyat_no,fid_eskifiy_tutar, " & _
                    "fid_eskifiy_doviz,fid_eskifiy_iskonto,fid_eskifiy_opno,fid_yenifiy_tutar,fid_yenifiy_doviz,fid_yenifiy_iskonto,fid_yenifiy_opno, " & _
                    "fid_yapildi_fl,fid_eski_karorani,fid_yeni_karorani,fid_depo_no,fid_prof_RECid_DBCno,fid_prof_RECid_RECno" & _
                    ") VALUES (" & _
                    fid_RECid_DBCno & "," & _
                    fid_RECid_RECno & "," & _
                    fid_SpecRecNo & "," & _
                    fid_iptal & "," & _
                    fid_fileid & "," & _
                    fid_hidden & "," & _
                    fid_kilitli & "," & _
                    fid_degisti & "," & _
                    fid_checksum & "," & _
                    glb_User_no & ", GETDATE()," & _
                    glb_User_no & ",GETDATE(),'" & _
                     Replace(Trim(fid_special1), "'", " ") & "','" & _
                     Replace(Trim(fid_special2), "'", " ") & "','" & _
                     Replace(Trim(fid_special3), "'", " ") & "'," & _
                     fid_evrak_satir_no & ",'" & _
                     Replace(Trim(fid_evrak_seri_no), "'", " ") & "'," & _
                     fid_evrak_sira_no & "," & _
                     SQLDateTime(fid_evrak_tarih) & ", '" & _
                     Replace(Trim(fid_belge_no), "'", " ") & "'," & _
                     SQLDateTime(fid_belge_tarih) & ",'" & _
                     Replace(Trim(fid_stok_kod), "'", " ") & "'," & _
                     SQLDateTime(fid_tarih) & "," & _
                     fid_saat & "," & _
                     fid_fiyat_deg_neden & "," & _
                     fid_fiyat_no & "," & _
                     CommaToPoint(fid_eskifiy_tutar) & "," & _
                     fid_eskifiy_doviz & ",'" & _
                     Replace(Trim(fid_eskifiy_iskonto), "'", " ") & "', " & _
                     fid_eskifiy_opno & "," & _
                     CommaToPoint(fid_yenifiy_tutar) & "," & _
                     fid_yenifiy_doviz & ",'" & _
                     Replace(Trim(fid_yenifiy_iskonto), "'", " ") & "'," & _
                     fid_yenifiy_opno & "," & _
                     fid_yapildi_fl & "," & _
                     CommaToPoint(fid_eski_karorani) & "," & _
                     CommaToPoint(fid_yeni_karorani) & "," & _
                     fid_depo_no & "," & _
                     fid_prof_RECid_DBCno & ", " & _
                     fid_prof_RECid_RECno & " )"
                .ExecuteNonQuery()
                ' Copies the newly assigned fid_RECno into fid_RECid_RECno of the inserted row,
                ' replacing whatever fid_RECid_RECno value was sent. @@IDENTITY still holds the
                ' INSERT's value because this UPDATE inserts nothing.
                .CommandText = "UPDATE STOK_FIYAT_DEGISIKLIKLERI SET fid_RECid_RECno=fid_RECno WHERE fid_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' Reads the identity back so that fid_RECno becomes nonzero and later calls take
                ' the UPDATE branch.
                .CommandText = "select @@IDENTITY as RECid"

                drtmp = .ExecuteReader
                If drtmp.Read Then
                    fid_RECno = drtmp.Item("RECid")
                End If
                drtmp.Close()
            Else
                ' The UPDATE stamps only the last-update user and server time. The creation
                ' columns and fid_RECno on the server stay as they were, and a fid_RECno that
                ' matches no server row updates nothing.
                .CommandText = "UPDATE STOK_FIYAT_DEGISIKLIKLERI SET " & _
                "fid_RECid_DBCno = " & fid_RECid_DBCno & "," & _
                "fid_RECid_RECno = " & fid_RECid_RECno & "," & _
                "fid_SpecRecNo = " & fid_SpecRecNo & "," & _
                "fid_iptal = " & fid_iptal & "," & _
                "fid_fileid = " & fid_fileid & "," & _
                "fid_hidden = " & fid_hidden & "," & _
                "fid_kilitli = " & fid_kilitli & "," & _
                "fid_degisti = " & fid_degisti & "," & _
                "fid_checksum = " & fid_checksum & "," & _
                "fid_lastup_user = " & glb_User_no & "," & _
                "fid_lastup_date = GETDATE(),fid_special1 = '" & Replace(Trim(fid_special1), "'", " ") & "'," & _
                "fid_special2 = '" & Replace(Trim(fid_special2), "'", " ") & "'," & _
                "fid_special3 = '" & Replace(Trim(fid_special3), "'", " ") & "'," & _
                "fid_evrak_satir_no = " & fid_evrak_satir_no & "," & _
                "fid_evrak_seri_no = '" & Replace(Trim(fid_evrak_seri_no), "'", " ") & "'," & _
                "fid_evrak_sira_no = " & fid_evrak_sira_no & "," & _
                "fid_evrak_tarih = " & SQLDateTime(fid_evrak_tarih) & "," & _
                "fid_belge_no = '" & Replace(Trim(fid_belge_no), "'", " ") & "'," & _
                "fid_belge_tarih = " & SQLDateTime(fid_belge_tarih) & "," & _
                "fid_stok_kod = '" & Replace(Trim(fid_stok_kod), "'", " ") & "'," & _
                "fid_tarih = " & SQLDateTime(fid_tarih) & "," & _
                "fid_saat = " & fid_saat & "," & _
                "fid_fiyat_deg_neden = " & fid_fiyat_deg_neden & "," & _
                "fid_fiyat_no = " & fid_fiyat_no & "," & _
                "fid_eskifiy_tutar = " & CommaToPoint(fid_eskifiy_tutar) & "," & _
                "fid_eskifiy_doviz = " & fid_eskifiy_doviz & "," & _
                "fid_eskifiy_iskonto = '" & Replace(Trim(fid_eskifiy_iskonto), "'", " ") & "'," & _
                "fid_eskifiy_opno = " & fid_eskifiy_opno & "," & _
                "fid_yenifiy_tutar = " & CommaToPoint(fid_yenifiy_tutar) & "," & _
                "fid_yenifiy_doviz = " & fid_yenifiy_doviz & "," & _
                "fid_yenifiy_iskonto = '" & Replace(Trim(fid_yenifiy_iskonto), "'", " ") & "'," & _
                "fid_yenifiy_opno = " & fid_yenifiy_opno & "," & _
                "fid_yapildi_fl = " & fid_yapildi_fl & "," & _
                "fid_eski_karorani = " & CommaToPoint(fid_eski_karorani) & "," & _
                "fid_yeni_karorani = " & CommaToPoint(fid_yeni_karorani) & "," & _
                "fid_depo_no = " & fid_depo_no & "," & _
                "fid_prof_RECid_DBCno = " & fid_prof_RECid_DBCno & "," & _
                "fid_prof_RECid_RECno = " & fid_prof_RECid_RECno & " WHERE fid_RECno = " & fid_RECno

                .ExecuteNonQuery()

            End If


            ' The connection is closed here only when this call opened it; a connection the caller
            ' already had stays open.
            If localSL_Connection = False Then
                StopDBConn()
            End If
        End With
        ' Exit Function keeps the success path from running into the error handler below.
        UploadToServer = True
        Exit Function
' Reached from any runtime error after On Error GoTo. It mirrors the normal cleanup so that a
' failed call leaves neither a reader nor a self-opened connection behind.
HataVarControl:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' drtmp is still Nothing unless the INSERT branch got as far as ExecuteReader, so the
        ' check avoids calling a method on Nothing.
        If Not drtmp Is Nothing Then
            If Not drtmp.IsClosed Then drtmp.Close()
        End If
        If localSL_Connection = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. By default, it empties the local table and reloads
    ''' the rows matching sFilter. With bOnlyModified, it keeps local rows and fetches only server
    ''' rows last updated at or after the newest local update time, updating rows that already exist
    ''' and inserting the rest. Progress goes into glb_ProsesMaxRecord and glb_ProsesActiveRecord,
    ''' and glb_ProsesCanceled is checked after each row.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim DrRec As SqlDataReader
        Dim DRtmp As SqlServerCe.SqlCeDataReader
        Dim SqlCmd As New SqlClient.SqlCommand
        Dim SqlCmdIns As New SqlServerCe.SqlCeCommand
        Dim SqlCmdCont As New SqlServerCe.SqlCeCommand
        Dim localSL_Connection As Boolean
        Dim bInsert As Boolean
        ' sFilter is extended with a date condition in incremental mode, so the caller's value is
        ' kept here and restored in the Finally block.
        Dim sOrgFilter As String = sFilter

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            localSL_Connection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            localSL_Connection = True
        End If
        If bOnlyModified = False Then
            'Ana tabloda silinenler Local veritabanında da silinmiş olur.
            SqlCmdIns.Connection = dbConnCE
            ' Deletes every local row, including rows outside sFilter; in full mode only rows
            ' matching sFilter are brought back afterwards.
            SqlCmdIns.CommandText = "DELETE FROM STOK_FIYAT_DEGISIKLIKLERI"
            SqlCmdIns.ExecuteNonQuery()
            SqlCmdIns.Dispose()
        Else
            With SqlCmdCont
                .Connection = dbConnCE
                ' The local maximum is taken within the same filter, so each filtered subset has
                ' its own point from which to resume.
                .CommandText = "SELECT MAX(fid_lastup_date) as MAX_EditDate FROM STOK_FIYAT_DEGISIKLIKLERI WHERE 1=1 " & sFilter
                DRtmp = .ExecuteReader
                If DRtmp.Read Then
                    ' An empty local subset gives NULL, so no date condition is added and every
                    ' filtered server row is fetched.
                    If Not IsDBNull(DRtmp.Item("MAX_EditDate")) Then
                        ' The condition uses >= rather than >, so rows sharing the newest local
                        ' timestamp T are fetched again. Rows with time T or later that already
                        ' exist locally take the Update_Local path instead of being duplicated.
                        sFilter = sFilter & " AND fid_lastup_date>=" & SQLDateTime(DRtmp.Item("MAX_EditDate")) & " "
                    End If
                End If

                DRtmp.Close()
                DRtmp.Dispose()
                .Dispose()
            End With
        End If

        With SqlCmd
            .Connection = dbConn
            ' The count uses the same filter as the fetch below and gives the progress total. It
            ' is a separate query, so the total can differ from the rows actually read if the
            ' server changes in between.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_FIYAT_DEGISIKLIKLERI WHERE 1=1 " & sFilter

            DrRec = .ExecuteReader
            ' Both progress counters are reset before counting, so a fresh run starts its progress
            ' at zero.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If DrRec.Read Then
                glb_ProsesMaxRecord = IfDBNull(DrRec.Item("ToplamKayit"), 0)
            End If
            DrRec.Close()
            .CommandText = "SELECT " & _
            "fid_RECno, " & _
            "fid_RECid_DBCno,fid_RECid_RECno,fid_SpecRecNo,fid_iptal,fid_fileid,fid_hidden,fid_kilitli, " & _
            "fid_degisti,fid_checksum,fid_create_user,fid_create_date,fid_lastup_user,fid_lastup_date,fid_special1, " & _
            "fid_special2,fid_special3,fid_evrak_satir_no,fid_evrak_seri_no,fid_evrak_sira_no,fid_evrak_tarih,fid_belge_no, " & _
            "fid_belge_tarih,fid_stok_kod,fid_tarih,fid_saat,fid_fiyat_deg_neden,fid_fiyat_no,fid_eskifiy_tutar, " & _
            "fid_eskifiy_doviz,fid_eskifiy_iskonto,fid_eskifiy_opno,fid_yenifiy_tutar,fid_yenifiy_doviz,fid_yenifiy_iskonto,fid_yenifiy_opno, " & _
            "fid_yapildi_fl,fid_eski_karorani,fid_yeni_karorani,fid_depo_no,fid_prof_RECid_DBCno,fid_prof_RECid_RECno" & _
            " FROM STOK_FIYAT_DEGISIKLIKLERI " & _
            " WHERE 1=1 " & sFilter
            ' Rows come oldest first. If the run is cancelled partway through, the local maximum
            ' update time covers only a finished prefix, so the next incremental run picks up from
            ' there.
            .CommandText = .CommandText & "  ORDER BY fid_lastup_date,fid_RECno "

            DrRec = .ExecuteReader
            ' Finally closes the reader, closes a self-opened connection and restores sFilter even
            ' when an exception occurs. With no Catch, the exception still reaches the caller.
            Try
            While DrRec.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Each server row is loaded into this object's own fields, which Insert_Local and
                ' Update_Local then write. bTransfer is not in the server query, so every row
                ' written locally carries the value it already had.
                fid_RECno = IfDBNull(DrRec.Item("fid_RECno"), 0)
                fid_RECid_DBCno = IfDBNull(DrRec.Item("fid_RECid_DBCno"), 0)
                fid_RECid_RECno = IfDBNull(DrRec.Item("fid_RECid_RECno"), 0)
                fid_SpecRecNo = IfDBNull(DrRec.Item("fid_SpecRecNo"), 0)
                fid_iptal = IfDBNull(DrRec.Item("fid_iptal"), 0)
                fid_fileid = IfDBNull(DrRec.Item("fid_fileid"), 0)
                fid_hidden = IfDBNull(DrRec.Item("fid_hidden"), 0)
                fid_kilitli = IfDBNull(DrRec.Item("fid_kilitli"), 0)
                fid_degisti = IfDBNull(DrRec.Item("fid_degisti"), 0)
                fid_checksum = IfDBNull(DrRec.Item("fid_checksum"), 0)
                fid_create_user = IfDBNull(DrRec.Item("fid_create_user"), 0)
                fid_create_date = IfDBNull(DrRec.Item("fid_create_date"), DateSerial(1900, 1, 1))
                fid_lastup_user = IfDBNull(DrRec.Item("fid_lastup_user"), 0)
                fid_lastup_date = IfDBNull(DrRec.Item("fid_lastup_date"), DateSerial(1900, 1, 1))
                fid_special1 = IfDBNull(DrRec.Item("fid_special1"), "")
                fid_special2 = IfDBNull(DrRec.Item("fid_special2"), "")
                fid_special3 = IfDBNull(DrRec.Item("fid_special3"), "")
                fid_evrak_satir_no = IfDBNull(DrRec.Item("fid_evrak_satir_no"), 0)
                fid_evrak_seri_no = IfDBNull(DrRec.Item("fid_evrak_seri_no"), "")
                fid_evrak_sira_no = IfDBNull(DrRec.Item("fid_evrak_sira_no"), 0)
                fid_evrak_tarih = IfDBNull(DrRec.Item("fid_evrak_tarih"), DateSerial(1900, 1, 1))
                fid_belge_no = IfDBNull(DrRec.Item("fid_belge_no"), "")
                fid_belge_tarih = IfDBNull(DrRec.Item("fid_belge_tarih"), DateSerial(1900, 1, 1))
                fid_stok_kod = IfDBNull(DrRec.Item("fid_stok_kod"), "")
                fid_tarih = IfDBNull(DrRec.Item("fid_tarih"), DateSerial(1900, 1, 1))
                fid_saat = IfDBNull(DrRec.Item("fid_saat"), 0)
                fid_fiyat_deg_neden = IfDBNull(DrRec.Item("fid_fiyat_deg_neden"), 0)
                fid_fiyat_no = IfDBNull(DrRec.Item("fid_fiyat_no"), 0)
                fid_eskifiy_tutar = IfDBNull(DrRec.Item("fid_eskifiy_tutar"), 0)
                fid_eskifiy_doviz = IfDBNull(DrRec.Item("fid_eskifiy_doviz"), 0)
                fid_eskifiy_iskonto = IfDBNull(DrRec.Item("fid_eskifiy_iskonto"), "")
                fid_eskifiy_opno = IfDBNull(DrRec.Item("fid_eskifiy_opno"), 0)
                fid_yenifiy_tutar = IfDBNull(DrRec.Item("fid_yenifiy_tutar"), 0)
                fid_yenifiy_doviz = IfDBNull(DrRec.Item("fid_yenifiy_doviz"), 0)
                fid_yenifiy_iskonto = IfDBNull(DrRec.Item("fid_yenifiy_iskonto"), "")
                fid_yenifiy_opno = IfDBNull(DrRec.Item("fid_yenifiy_opno"), 0)
                fid_yapildi_fl = IfDBNull(DrRec.Item("fid_yapildi_fl"), 0)
                fid_eski_karorani = IfDBNull(DrRec.Item("fid_eski_karorani"), 0)
                fid_yeni_karorani = IfDBNull(DrRec.Item("fid_yeni_karorani"), 0)
                fid_depo_no = IfDBNull(DrRec.Item("fid_depo_no"), 0)
                fid_prof_RECid_DBCno = IfDBNull(DrRec.Item("fid_prof_RECid_DBCno"), 0)
                fid_prof_RECid_RECno = IfDBNull(DrRec.Item("fid_prof_RECid_RECno"), 0)

                ' sFilter is empty only when no local row can match: either full mode after the
                ' wipe with no caller filter, or incremental mode on an empty local table. In
                ' those cases the existence check is skipped and every row is inserted.
                If sFilter = "" Then
                    ' A nonzero fid_RECno from the server is kept as is by Insert_Local, so local
                    ' and server numbering stay the same.
                    Insert_Local()
                Else
                    bInsert = True
                    ' A new command is needed for each row because the previous one was disposed
                    ' at the end of the last pass.
                    SqlCmdCont = New SqlServerCe.SqlCeCommand
                    With SqlCmdCont
                        .Connection = dbConnCE
                        ' The existence check decides between insert and update. In full mode with
                        ' a caller filter, it never finds a row, because the table was just
                        ' emptied.
                        .CommandText = "SELECT fid_RECno FROM STOK_FIYAT_DEGISIKLIKLERI WHERE fid_RECno=" & fid_RECno
                        DRtmp = .ExecuteReader
                        If DRtmp.Read Then
                            bInsert = False
                        End If
                        DRtmp.Close()
                        DRtmp.Dispose()
                        .Dispose()
                    End With
                    If bInsert = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If

                End If
                ' DoEvents lets the interface repaint and process a cancel action that sets
                ' glb_ProsesCanceled before the next row is read.
                Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit While
                End If
            End While
            ' This is set after the loop ends for any reason, including cancellation, so True does
            ' not mean every counted row was copied.
            Download_All_FromServer = True
            Finally
                DrRec.Close()
                If localSL_Connection = False Then
                    StopDBConn()
                End If
                ' Restoring the filter keeps the incremental date condition from piling up across
                ' calls.
                sFilter = sOrgFilter
            End Try
        End With
    End Function

    ''' <summary>
    ''' Drops the local table if it exists; when the CE connection is closed, it does nothing. Until
    ''' the table is made again through CreateTable_Local or a new instance, the local methods of
    ''' any instance fail.
    ''' </summary>
    Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim bTableExist As Boolean

        Dim SqlCmd As New SqlServerCe.SqlCeCommand
        With SqlCmd
            bTableExist = False
            .Connection = dbConnCE
            ' Looking the name up in INFORMATION_SCHEMA lets DROP TABLE run only when the table is
            ' there, so a missing table raises no error.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_FIYAT_DEGISIKLIKLERI'"
            Dim DrTmp As SqlServerCe.SqlCeDataReader
            DrTmp = .ExecuteReader
            If DrTmp.Read Then
                bTableExist = True
            End If
            DrTmp.Close()
            DrTmp.Dispose()
            .Dispose()
        End With
        If bTableExist = True Then
            SqlCmd = New SqlServerCe.SqlCeCommand
            SqlCmd.Connection = dbConnCE
            SqlCmd.CommandText = "DROP TABLE STOK_FIYAT_DEGISIKLIKLERI"
            SqlCmd.ExecuteNonQuery()

            SqlCmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Makes sure the local table exists when an instance is created. If the CE connection is not
    ''' open, nothing is checked and the object is still usable for its fields and server methods.
    ''' </summary>
    Sub New()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim bTableExist As Boolean

        Dim SqlCmd As New SqlServerCe.SqlCeCommand
        With SqlCmd
            bTableExist = False
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_FIYAT_DEGISIKLIKLERI'"
            Dim DrTmp As SqlServerCe.SqlCeDataReader
            DrTmp = .ExecuteReader
            If DrTmp.Read Then
                bTableExist = True
            End If
            DrTmp.Close()
            DrTmp.Dispose()
            .Dispose()
            ' The table is created only when the lookup found no row, so CreateTable_Local is
            ' never asked to create a table that already exists.
            If bTableExist = False Then
                CreateTable_Local()
            End If

        End With
    End Sub
End Class
