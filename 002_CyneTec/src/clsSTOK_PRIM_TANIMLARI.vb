Imports System.Data.SqlClient
Imports System.Data.Sql
''' <summary>
''' Holds one row of the STOK_PRIM_TANIMLARI table as public fields and moves it between a local SQL
''' Server CE database on dbConnCE and a remote SQL Server on dbConn. The constructor resets the
''' fields and creates the local table when it is missing. The _Local methods read, insert, update
''' or delete the local row keyed by prim_RECno. Select_Online and UploadToServer read or write the
''' matching server row, and Download_All_FromServer copies server rows into the local table by
''' loading each one into these same fields and calling Insert_Local or Update_Local. Every method
''' reads and overwrites the shared instance fields, so callers set prim_RECno and the data fields
''' first, and any successful read replaces them.
''' </summary>
Public Class clsSTOK_PRIM_TANIMLARI
    '---------------------------------------------
    'Mikro.SQL Tablo alanlarına göre tanımlandı.
    '---------------------------------------------
    Public prim_RECno As Long
    Public prim_RECid_DBCno As Integer
    ''' <summary>
    ''' The local methods store this value as given. After a server insert, UploadToServer's
    ''' follow-up UPDATE sets this column on the new server row to the new prim_RECno.
    ''' </summary>
    Public prim_RECid_RECno As Long
    Public prim_SpecRECno As Long
    Public prim_iptal As Long
    Public prim_fileid As Integer
    Public prim_hidden As Long
    Public prim_kilitli As Long
    Public prim_degisti As Long
    Public prim_checksum As Long
    Public prim_create_user As Integer
    ''' <summary>
    ''' Set to 1900-01-01 by the constructor, and by every read that finds NULL. It is written
    ''' through SQLDateTime by the local insert and update only; the server insert uses GETDATE()
    ''' instead.
    ''' </summary>
    Public prim_create_date As Date
    Public prim_lastup_user As Integer
    ''' <summary>
    ''' Download_All_FromServer with bOnlyModified uses the largest local value of this column as an
    ''' inclusive lower bound for the server rows it fetches. A server update through UploadToServer
    ''' sets the server column to GETDATE() but leaves this field unchanged.
    ''' </summary>
    Public prim_lastup_date As Date
    Public prim_special1 As String
    Public prim_special2 As String
    Public prim_special3 As String
    Public prim_kod As String
    Public prim_adi As String
    Public prim_satirno As Long
    ''' <summary>
    ''' The three Double fields are placed in SQL text through CommaToPoint in every insert and
    ''' update, both local and server.
    ''' </summary>
    Public prim_yuzdesi As Double
    Public prim_min_isk As Double
    Public prim_max_isk As Double
    Public prim_min_vade_sapma As Long
    Public prim_max_vade_sapma As Long
    ''' <summary>
    ''' The local column is INT, but the field is a Byte, so a read assigns the stored value into a
    ''' Byte.
    ''' </summary>
    Public prim_hesap_sekli As Byte
    Public prim_odemeye_bagli As Long
    '------------------------------------
    'Aktarım aşamasında kullanılan liste
    '------------------------------------
    Public bTransfer As Long
    ''' <summary>
    ''' Appended verbatim after "WHERE 1=1" in Download_All_FromServer, in the local
    ''' MAX(prim_lastup_date) query and in both server queries. It must therefore be empty or start
    ''' with AND, and use columns that exist in both tables. A non-empty value also switches the
    ''' download to a per-row lookup before each insert or update.
    ''' </summary>
    Public sFilter As String
    '----------------------------------
    'PROCEDUERS
    '----------------------------------
    Public Function CreateTable_Local()

        ' Creates the local table with an identity column MID as its primary key, one column per
        ' field, and the local-only bTransfer. prim_RECno is not declared unique, so
        ' Insert_Local's MAX+1 numbering and the keys coming from the server are what keep it
        ' distinct.
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Every Long and Integer field maps to INT and the Doubles map to FLOAT. Date columns
            ' default to 0, and text columns default to '' with widths of 4, 25 and 40.
            .CommandText = "CREATE TABLE STOK_PRIM_TANIMLARI(" & _
                "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",prim_RECno INT DEFAULT 0 " & _
                " ,prim_RECid_DBCno INT DEFAULT 0 " & _
                ",prim_RECid_RECno INT DEFAULT 0 " & _
                ",prim_SpecRECno INT DEFAULT 0 " & _
                ",prim_iptal INT DEFAULT 0 " & _
                ",prim_fileid INT DEFAULT 0 " & _
                ",prim_hidden INT DEFAULT 0 " & _
                ",prim_kilitli INT DEFAULT 0 " & _
                " ,prim_degisti INT DEFAULT 0 " & _
                ",prim_checksum INT DEFAULT 0 " & _
                ",prim_create_user INT DEFAULT 0 " & _
                ",prim_create_date DATETIME DEFAULT 0 " & _
                ",prim_lastup_user INT DEFAULT 0 " & _
                ",prim_lastup_date DATETIME DEFAULT 0 " & _
                ",prim_special1 nVARCHAR(4)  DEFAULT '' " & _
                ",prim_special2 nVARCHAR(4)  DEFAULT ''" & _
                ",prim_special3 nVARCHAR(4)  DEFAULT ''" & _
                ",prim_kod nVARCHAR(25)  DEFAULT ''" & _
                ",prim_adi nVARCHAR(40)  DEFAULT ''" & _
                ",prim_satirno INT DEFAULT 0 " & _
                ",prim_yuzdesi FLOAT DEFAULT 0 " & _
                ",prim_min_isk FLOAT DEFAULT 0 " & _
                " ,prim_max_isk FLOAT DEFAULT 0 " & _
                ",prim_min_vade_sapma INT DEFAULT 0 " & _
                ",prim_max_vade_sapma INT DEFAULT 0 " & _
                ",prim_hesap_sekli INT DEFAULT 0 " & _
                ",prim_odemeye_bagli INT DEFAULT 0 " & _
                ",bTransfer INT DEFAULT 0)"
            ' Executed without checking whether the table exists; the constructor performs that
            ' INFORMATION_SCHEMA check before calling this.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Inserts the current fields, including bTransfer, as a new local row without checking whether
    ''' a row with the same prim_RECno already exists. Download_All_FromServer therefore looks the
    ''' key up first whenever the local table may already hold it.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim cmd2 As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        ' A zero key means a new local record that needs a number. A non-zero key, such as one
        ' copied from a server row, is inserted unchanged.
        If prim_RECno = 0 Then 'Yeni kayıt
            'MAX(prim_RECno) + 1
            With cmd2
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(prim_RECno) as MAXID FROM STOK_PRIM_TANIMLARI WHERE 1=1 "
                rs = .ExecuteReader
                If rs.Read Then
                    ' MAX over an empty table returns NULL, so prim_RECno stays 0 here and becomes
                    ' 1 below.
                    If IsDBNull(rs.Item("MAXID")) = False Then prim_RECno = rs.Item("MAXID")
                End If
                rs.Close()
                rs.Dispose()
                .Dispose()
                ' For example, local keys 4, 9 and 11 give MAXID 11, so the new key is 12. The
                ' field keeps that value afterwards, so the caller can address the row it just
                ' added.
                prim_RECno = prim_RECno + 1

            End With
        End If
        With cmd
            .Connection = dbConnCE
            ' Each text field is trimmed and every single quote is replaced by a space before
            ' being wrapped in quotes, so ab'c is stored as "ab c". Dates go through SQLDateTime
            ' and Doubles through CommaToPoint, the same as in Update_Local.
            .CommandText = "INSERT INTO STOK_PRIM_TANIMLARI " & _
                    "(prim_RECno, prim_RECid_DBCno," & _
                    "prim_RECid_RECno,prim_SpecRECno,prim_iptal,prim_fileid,prim_hidden,prim_kilitli," & _
                    " prim_degisti,prim_checksum,prim_create_user,prim_create_date,prim_lastup_user," & _
                    "prim_lastup_date,prim_special1, prim_special2,prim_special3,prim_kod,prim_adi,prim_satirno,prim_yuzdesi,prim_min_isk," & _
                    " prim_max_isk,prim_min_vade_sapma,prim_max_vade_sapma,prim_hesap_sekli,prim_odemeye_bagli,bTransfer" & _
                    ") VALUES (" & _
                    prim_RECno & ", " & prim_RECid_DBCno & "," & _
                    prim_RECid_RECno & "," & prim_SpecRECno & "," & prim_iptal & "," & prim_fileid & "," & prim_hidden & "," & prim_kilitli & "," & _
                    " " & prim_degisti & "," & prim_checksum & "," & prim_create_user & "," & SQLDateTime(prim_create_date) & "," & prim_lastup_user & "," & _
                    "" & SQLDateTime(prim_lastup_date) & ",'" & Replace(Trim(prim_special1), "'", " ") & "', '" & Replace(Trim(prim_special2), "'", " ") & "','" & Replace(Trim(prim_special3), "'", " ") & "','" & Replace(Trim(prim_kod), "'", " ") & "','" & Replace(Trim(prim_adi), "'", " ") & "'," & prim_satirno & "," & CommaToPoint(prim_yuzdesi) & "," & CommaToPoint(prim_min_isk) & "," & _
                    " " & CommaToPoint(prim_max_isk) & "," & prim_min_vade_sapma & "," & prim_max_vade_sapma & "," & prim_hesap_sekli & "," & prim_odemeye_bagli & "," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With


    End Function
    ''' <summary>
    ''' Rewrites every column of the local rows whose prim_RECno equals the field, including
    ''' prim_RECno with its own value and bTransfer. If no row matches, ExecuteNonQuery changes
    ''' nothing and raises no error.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE STOK_PRIM_TANIMLARI SET " & _
               "prim_RECno = " & prim_RECno & ",prim_RECid_DBCno = " & prim_RECid_DBCno & "," & _
                   "prim_RECid_RECno = " & prim_RECid_RECno & "," & _
                   "prim_SpecRECno = " & prim_SpecRECno & "," & _
                   "prim_iptal = " & prim_iptal & "," & _
                   "prim_fileid = " & prim_fileid & "," & _
                   "prim_hidden = " & prim_hidden & "," & _
                   "prim_kilitli = " & prim_kilitli & "," & _
                   "prim_degisti = " & prim_degisti & "," & _
                   "prim_checksum = " & prim_checksum & "," & _
                   "prim_create_user = " & prim_create_user & "," & _
                   "prim_create_date = " & SQLDateTime(prim_create_date) & "," & _
                   "prim_lastup_user = " & prim_lastup_user & "," & _
                   "prim_lastup_date = " & SQLDateTime(prim_lastup_date) & "," & _
                   "prim_special1 = '" & Replace(Trim(prim_special1), "'", " ") & "'," & _
                   "prim_special2 = '" & Replace(Trim(prim_special2), "'", " ") & "'," & _
                   "prim_special3 = '" & Replace(Trim(prim_special3), "'", " ") & "'," & _
                   "prim_kod = '" & Replace(Trim(prim_kod), "'", " ") & "'," & _
                   "prim_adi = '" & Replace(Trim(prim_adi), "'", " ") & "'," & _
                   "prim_satirno = " & prim_satirno & "," & _
                   "prim_yuzdesi = " & CommaToPoint(prim_yuzdesi) & "," & _
                   "prim_min_isk = " & CommaToPoint(prim_min_isk) & "," & _
                   "prim_max_isk = " & CommaToPoint(prim_max_isk) & "," & _
                   "prim_min_vade_sapma = " & prim_min_vade_sapma & "," & _
                   "prim_max_vade_sapma = " & prim_max_vade_sapma & "," & _
                   "prim_hesap_sekli = " & prim_hesap_sekli & "," & _
                   "prim_odemeye_bagli = " & prim_odemeye_bagli & _
                   " ,bTransfer = " & bTransfer & " WHERE prim_RECno = " & prim_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Deletes the local rows with this key. The fields keep their values, so a later Insert_Local
    ''' with the same non-zero key would recreate the row.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_PRIM_TANIMLARI WHERE prim_RECno = " & prim_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row for prim_RECno into the fields and returns True. When no row matches, it
    ''' returns False and leaves the fields as they were.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bReturn As Boolean
        bReturn = False
        ' With the local connection closed, the function leaves before building a command and
        ' returns the default False.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_PRIM_TANIMLARI WHERE prim_RECno = " & prim_RECno
            rs = .ExecuteReader
            If rs.Read Then
                bReturn = True

                ' NULL columns become 0, an empty string or 1900-01-01, matching the constructor's
                ' defaults.
                prim_RECno = IfDBNull(rs.Item("prim_RECno"), 0)
                prim_RECid_DBCno = IfDBNull(rs.Item("prim_RECid_DBCno"), 0)
                prim_RECid_RECno = IfDBNull(rs.Item("prim_RECid_RECno"), 0)
                prim_SpecRECno = IfDBNull(rs.Item("prim_SpecRECno"), 0)
                prim_iptal = IfDBNull(rs.Item("prim_iptal"), 0)
                prim_fileid = IfDBNull(rs.Item("prim_fileid"), 0)
                prim_hidden = IfDBNull(rs.Item("prim_hidden"), 0)
                prim_kilitli = IfDBNull(rs.Item("prim_kilitli"), 0)
                prim_degisti = IfDBNull(rs.Item("prim_degisti"), 0)
                prim_checksum = IfDBNull(rs.Item("prim_checksum"), 0)
                prim_create_user = IfDBNull(rs.Item("prim_create_user"), 0)
                prim_create_date = IfDBNull(rs.Item("prim_create_date"), DateSerial(1900, 1, 1))
                prim_lastup_user = IfDBNull(rs.Item("prim_lastup_user"), 0)
                prim_lastup_date = IfDBNull(rs.Item("prim_lastup_date"), DateSerial(1900, 1, 1))
                prim_special1 = IfDBNull(rs.Item("prim_special1"), "")
                prim_special2 = IfDBNull(rs.Item("prim_special2"), "")
                prim_special3 = IfDBNull(rs.Item("prim_special3"), "")
                prim_kod = IfDBNull(rs.Item("prim_kod"), "")
                prim_adi = IfDBNull(rs.Item("prim_adi"), "")
                prim_satirno = IfDBNull(rs.Item("prim_satirno"), 0)
                prim_yuzdesi = IfDBNull(rs.Item("prim_yuzdesi"), 0)
                prim_min_isk = IfDBNull(rs.Item("prim_min_isk"), 0)
                prim_max_isk = IfDBNull(rs.Item("prim_max_isk"), 0)
                prim_min_vade_sapma = IfDBNull(rs.Item("prim_min_vade_sapma"), 0)
                prim_max_vade_sapma = IfDBNull(rs.Item("prim_max_vade_sapma"), 0)
                prim_hesap_sekli = IfDBNull(rs.Item("prim_hesap_sekli"), 0)
                prim_odemeye_bagli = IfDBNull(rs.Item("prim_odemeye_bagli"), 0)
                ' bTransfer exists only in the local table schema built here, so only this read
                ' loads it.
                bTransfer = rs.Item("bTransfer")
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
            Select_Local = bReturn
        End With
    End Function
    ''' <summary>
    ''' Performs the same key lookup as Select_Local, but against the server table. bTransfer is not
    ''' selected, so it keeps whatever value the object already held.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlCommand
        Dim rs As SqlDataReader
        Dim bReturn As Boolean
        Dim bAlreadyConnected As Boolean
        bReturn = False
        ' If the server connection is closed, StartDBConn opens it and bAlreadyConnected records
        ' that. Only a connection opened here is closed at the end; a failed open shows a message
        ' and returns False.
        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If
        With cmd
            .Connection = dbConn
            .CommandText = "SELECT " & _
               "prim_RECno, prim_RECid_DBCno," & _
                   "prim_RECid_RECno," & _
                   "prim_SpecRECno," & _
                   "prim_iptal," & _
                   "prim_fileid," & _
                   "prim_hidden," & _
                   "prim_kilitli," & _
                   " prim_degisti," & _
                   "prim_checksum," & _
                   "prim_create_user," & _
                   "prim_create_date," & _
                   "prim_lastup_user," & _
                   "prim_lastup_date," & _
                   "prim_special1, prim_special2,prim_special3," & _
                   "prim_kod," & _
                   "prim_adi," & _
                   "prim_satirno," & _
                   "prim_yuzdesi," & _
                   "prim_min_isk," & _
                   " prim_max_isk," & _
                   "prim_min_vade_sapma," & _
                   "prim_max_vade_sapma," & _
                   "prim_hesap_sekli," & _
                   "prim_odemeye_bagli" & _
                     " FROM STOK_PRIM_TANIMLARI WHERE prim_RECno = " & prim_RECno
            rs = .ExecuteReader
            If rs.Read Then
                bReturn = True
                prim_RECno = IfDBNull(rs.Item("prim_RECno"), 0)
                prim_RECid_DBCno = IfDBNull(rs.Item("prim_RECid_DBCno"), 0)
                prim_RECid_RECno = IfDBNull(rs.Item("prim_RECid_RECno"), 0)
                prim_SpecRECno = IfDBNull(rs.Item("prim_SpecRECno"), 0)
                prim_iptal = IfDBNull(rs.Item("prim_iptal"), 0)
                prim_fileid = IfDBNull(rs.Item("prim_fileid"), 0)
                prim_hidden = IfDBNull(rs.Item("prim_hidden"), 0)
                prim_kilitli = IfDBNull(rs.Item("prim_kilitli"), 0)
                prim_degisti = IfDBNull(rs.Item("prim_degisti"), 0)
                prim_checksum = IfDBNull(rs.Item("prim_checksum"), 0)
                prim_create_user = IfDBNull(rs.Item("prim_create_user"), 0)
                prim_create_date = IfDBNull(rs.Item("prim_create_date"), DateSerial(1900, 1, 1))
                prim_lastup_user = IfDBNull(rs.Item("prim_lastup_user"), 0)
                prim_lastup_date = IfDBNull(rs.Item("prim_lastup_date"), DateSerial(1900, 1, 1))
                prim_special1 = IfDBNull(rs.Item("prim_special1"), "")
                prim_special2 = IfDBNull(rs.Item("prim_special2"), "")
                prim_special3 = IfDBNull(rs.Item("prim_special3"), "")
                prim_kod = IfDBNull(rs.Item("prim_kod"), "")
                prim_adi = IfDBNull(rs.Item("prim_adi"), "")
                prim_satirno = IfDBNull(rs.Item("prim_satirno"), 0)
                prim_yuzdesi = IfDBNull(rs.Item("prim_yuzdesi"), 0)
                prim_min_isk = IfDBNull(rs.Item("prim_min_isk"), 0)
                prim_max_isk = IfDBNull(rs.Item("prim_max_isk"), 0)
                prim_min_vade_sapma = IfDBNull(rs.Item("prim_min_vade_sapma"), 0)
                prim_max_vade_sapma = IfDBNull(rs.Item("prim_max_vade_sapma"), 0)
                prim_hesap_sekli = IfDBNull(rs.Item("prim_hesap_sekli"), 0)
                prim_odemeye_bagli = IfDBNull(rs.Item("prim_odemeye_bagli"), 0)
            End If

            ' The reader is closed before StopDBConn may close its connection. A connection that
            ' was already open on entry stays open for the caller.
            rs.Close()
            Select_Online = bReturn
            If bAlreadyConnected = False Then
                StopDBConn()
            End If
        End With
    End Function
    ''' <summary>
    ''' Pushes the current fields to the server: a zero prim_RECno inserts a new server row and any
    ''' other value updates the row with that key. Any runtime error jumps to err_, which closes an
    ''' open reader and a connection opened here, shows the error number and description, and
    ''' returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo err_
        Dim cmd_srv As New SqlCommand
        Dim rs As SqlDataReader
        Dim bInsert As Boolean
        Dim bAlreadyConnected As Boolean
        UploadToServer = False

        ' The local connection must be open for the upload to proceed, although only the server is
        ' written.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If
        cmd_srv.Connection = dbConn
        ' The choice rests on prim_RECno alone, where 0 stands for a record that has not yet
        ' received a server key.
        bInsert = True
        If prim_RECno = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If
        If bInsert = True Then
            'Server tarafına yeni kayıt ekleniyor.
            With cmd_srv
                ' prim_RECno is left out so the server assigns it. Both the create and last-update
                ' users become glb_User_no and both dates become the server's GETDATE(), so the
                ' date and user fields held in the object are not sent; neither is bTransfer.
                .CommandText = "INSERT INTO STOK_PRIM_TANIMLARI " & _
                     "(prim_RECid_DBCno," & _
                     "prim_RECid_RECno,prim_SpecRECno,prim_iptal,prim_fileid,prim_hidden,prim_kilitli," & _
                     " prim_degisti,prim_checksum,prim_create_user,prim_create_date,prim_lastup_user," & _
                     "prim_lastup_date,prim_special1, prim_special2,prim_special3,prim_kod,prim_adi,prim_satirno,prim_yuzdesi,prim_min_isk," & _
                     " prim_max_isk,prim_min_vade_sapma,prim_max_vade_sapma,prim_hesap_sekli,prim_odemeye_bagli" & _
                     ") VALUES (" & _
                     prim_RECid_DBCno & "," & _
                      prim_RECid_RECno & "," & prim_SpecRECno & "," & prim_iptal & "," & prim_fileid & "," & prim_hidden & "," & prim_kilitli & "," & _
                      " " & prim_degisti & "," & prim_checksum & "," & glb_User_no & ", GETDATE(),"

                .CommandText = .CommandText & glb_User_no & ",GETDATE(),'" & Replace(Trim(prim_special1), "'", " ") & "','" & Replace(Trim(prim_special2), "'", " ") & "','" & Replace(Trim(prim_special3), "'", " ") & "','" & Replace(Trim(prim_kod), "'", " ") & "','" & Replace(Trim(prim_adi), "'", " ") & "'," & prim_satirno & "," & CommaToPoint(prim_yuzdesi) & ", " & CommaToPoint(prim_min_isk) & "," & _
                                CommaToPoint(prim_max_isk) & "," & prim_min_vade_sapma & "," & prim_max_vade_sapma & "," & prim_hesap_sekli & "," & prim_odemeye_bagli & " )"
                .ExecuteNonQuery()
                .Dispose()
            End With
            '--------------------------------------------------------------
            ' Mikroların sql tarafdna kullandığı mekanizmayı kullanmayıp
            ' online iken oluşturulan kaydı şube reckoduna update ediyoruz.
            '---------------------------------------------------------------
            cmd_srv.CommandText = "UPDATE STOK_PRIM_TANIMLARI SET prim_RECid_RECno=prim_RECno WHERE prim_RECno=@@IDENTITY"
            cmd_srv.ExecuteNonQuery()

            'server kısmında eklenen kaydın recno'sunu bulur.
            cmd_srv.CommandText = "select @@IDENTITY as RECid"
            rs = cmd_srv.ExecuteReader
            If rs.Read Then
                prim_RECno = rs.Item("RECid")
            End If
            rs.Close()
        Else
            'server tarafında kayıt update ediliyor.
            With cmd_srv
                ' Updates by server key. prim_create_user and prim_create_date are not touched,
                ' while the last-update user and date are replaced with glb_User_no and GETDATE().
                .CommandText = "UPDATE STOK_PRIM_TANIMLARI SET " & _
                   "prim_RECid_DBCno = " & prim_RECid_DBCno & "," & _
                       "prim_RECid_RECno = " & prim_RECid_RECno & "," & _
                       "prim_SpecRECno = " & prim_SpecRECno & "," & _
                       "prim_iptal = " & prim_iptal & "," & _
                       "prim_fileid = " & prim_fileid & "," & _
                       "prim_hidden = " & prim_hidden & "," & _
                       "prim_kilitli = " & prim_kilitli & "," & _
                       "prim_degisti = " & prim_degisti & "," & _
                       "prim_checksum = " & prim_checksum & "," & _
                       "prim_lastup_user = " & glb_User_no & "," & _
                       "prim_lastup_date = GETDATE()," & _
                       "prim_special1 = '" & Replace(Trim(prim_special1), "'", " ") & "'," & _
                       "prim_special2 = '" & Replace(Trim(prim_special2), "'", " ") & "'," & _
                       "prim_special3 = '" & Replace(Trim(prim_special3), "'", " ") & "'," & _
                       "prim_kod = '" & Replace(Trim(prim_kod), "'", " ") & "'," & _
                       "prim_adi = '" & Replace(Trim(prim_adi), "'", " ") & "'," & _
                       "prim_satirno = " & prim_satirno & "," & _
                       "prim_yuzdesi = " & CommaToPoint(prim_yuzdesi) & "," & _
                       "prim_min_isk = " & CommaToPoint(prim_min_isk) & "," & _
                       "prim_max_isk = " & CommaToPoint(prim_max_isk) & "," & _
                       "prim_min_vade_sapma = " & prim_min_vade_sapma & "," & _
                       "prim_max_vade_sapma = " & prim_max_vade_sapma & "," & _
                       "prim_hesap_sekli = " & prim_hesap_sekli & "," & _
                       "prim_odemeye_bagli = " & prim_odemeye_bagli & _
                          " WHERE prim_RECno = " & prim_RECno
                .ExecuteNonQuery()
                .Dispose()

            End With
        End If

        ' On success, this closes only a connection opened by this call; Return True then leaves
        ' before err_ is reached.
        If bAlreadyConnected = False Then
            StopDBConn()
        End If
        Return True

err_:
        UploadToServer = False
        ' rs is assigned only in the insert branch, so the Nothing check covers errors raised in
        ' the update branch or before the reader was created.
        If Not rs Is Nothing AndAlso Not rs.IsClosed Then rs.Close()
        ' Closes the server connection only if this call opened it and it is still open.
        If bAlreadyConnected = False And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Copies server rows one by one into the local table through the instance fields, so
    ''' afterwards the fields hold the last row processed. Progress is published in
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord, and glb_ProsesCanceled ends the loop early.
    ''' The local connection is used without an open-state check.
    ''' </summary>
    Public Function Download_All_FromServer(Optional bOnlyModified As Boolean = False) As Boolean
        Dim cmd_srv As New SqlCommand
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim cmd1 As New SqlServerCe.SqlCeCommand
        Dim rs As SqlDataReader
        Dim rslocal As SqlServerCe.SqlCeDataReader
        Download_All_FromServer = False
        Dim bAlreadyConnected As Boolean
        Dim bInsert As Boolean
        ' sWhere starts as sFilter, and an incremental run then appends a date bound to it.
        Dim sWhere As String = sFilter
        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If

        If bOnlyModified = False Then
            With cmd
                .Connection = dbConnCE
                ' A full download empties the whole local table regardless of sFilter, including
                ' local rows that were never uploaded.
                .CommandText = "DELETE FROM STOK_PRIM_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With cmd1
                .Connection = dbConnCE
                ' If the newest local prim_lastup_date is T, sWhere gains "AND
                ' prim_lastup_date>=T". Rows edited exactly at T are fetched again, and the lookup
                ' below updates them rather than inserting duplicates. An empty table yields NULL
                ' and adds no bound.
                .CommandText = "SELECT MAX(prim_lastup_date) as MAX_EditDate FROM STOK_PRIM_TANIMLARI WHERE 1=1 " & sFilter
                rslocal = cmd1.ExecuteReader
                If rslocal.Read Then
                    If IsDBNull(rslocal.Item("MAX_EditDate")) = False Then
                        sWhere = sWhere & " AND prim_lastup_date>=" & SQLDateTime(rslocal.Item("MAX_EditDate")) & " "
                    End If
                End If
                rslocal.Close()
                rslocal.Dispose()
                cmd1.Dispose()

            End With

        End If
        With cmd_srv
            .Connection = dbConn
            ' The count uses the same sWhere as the data query, so glb_ProsesMaxRecord matches the
            ' number of rows the loop can read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_PRIM_TANIMLARI WHERE 1=1 " & sWhere
            rs = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If rs.Read Then
                glb_ProsesMaxRecord = IfDBNull(rs.Item("ToplamKayit"), 0)
            End If
            rs.Close()
            .CommandText = "SELECT " & _
               "prim_RECno, prim_RECid_DBCno," & _
                   "prim_RECid_RECno," & _
                   "prim_SpecRECno," & _
                   "prim_iptal," & _
                   "prim_fileid," & _
                   "prim_hidden," & _
                   "prim_kilitli," & _
                   " prim_degisti," & _
                   "prim_checksum," & _
                   "prim_create_user," & _
                   "prim_create_date," & _
                   "prim_lastup_user," & _
                   "prim_lastup_date," & _
                   "prim_special1, prim_special2,prim_special3," & _
                   "prim_kod," & _
                   "prim_adi," & _
                   "prim_satirno," & _
                   "prim_yuzdesi," & _
                   "prim_min_isk," & _
                   " prim_max_isk," & _
                   "prim_min_vade_sapma," & _
                   "prim_max_vade_sapma," & _
                   "prim_hesap_sekli," & _
                   "prim_odemeye_bagli" & _
                     " FROM STOK_PRIM_TANIMLARI  WHERE 1=1 " & sWhere
            ' Sorting by last-update date, then key, copies older edits first. If the loop stops
            ' early, the newest local prim_lastup_date still marks how far the copy got, and the
            ' next incremental run starts from there.
            .CommandText = .CommandText & "  ORDER BY prim_lastup_date,prim_RECno "
            rs = .ExecuteReader
            ' The Finally closes the reader and any connection opened here, even when a local
            ' insert or update throws; the exception still reaches the caller.
            Try
            Do While rs.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' The row is mapped with the same NULL defaults as Select_Online, replacing all
                ' fields except bTransfer.
                prim_RECno = IfDBNull(rs.Item("prim_RECno"), 0)
                prim_RECid_DBCno = IfDBNull(rs.Item("prim_RECid_DBCno"), 0)
                prim_RECid_RECno = IfDBNull(rs.Item("prim_RECid_RECno"), 0)
                prim_SpecRECno = IfDBNull(rs.Item("prim_SpecRECno"), 0)
                prim_iptal = IfDBNull(rs.Item("prim_iptal"), 0)
                prim_fileid = IfDBNull(rs.Item("prim_fileid"), 0)
                prim_hidden = IfDBNull(rs.Item("prim_hidden"), 0)
                prim_kilitli = IfDBNull(rs.Item("prim_kilitli"), 0)
                prim_degisti = IfDBNull(rs.Item("prim_degisti"), 0)
                prim_checksum = IfDBNull(rs.Item("prim_checksum"), 0)
                prim_create_user = IfDBNull(rs.Item("prim_create_user"), 0)
                prim_create_date = IfDBNull(rs.Item("prim_create_date"), DateSerial(1900, 1, 1))
                prim_lastup_user = IfDBNull(rs.Item("prim_lastup_user"), 0)
                prim_lastup_date = IfDBNull(rs.Item("prim_lastup_date"), DateSerial(1900, 1, 1))
                prim_special1 = IfDBNull(rs.Item("prim_special1"), "")
                prim_special2 = IfDBNull(rs.Item("prim_special2"), "")
                prim_special3 = IfDBNull(rs.Item("prim_special3"), "")
                prim_kod = IfDBNull(rs.Item("prim_kod"), "")
                prim_adi = IfDBNull(rs.Item("prim_adi"), "")
                prim_satirno = IfDBNull(rs.Item("prim_satirno"), 0)
                prim_yuzdesi = IfDBNull(rs.Item("prim_yuzdesi"), 0)
                prim_min_isk = IfDBNull(rs.Item("prim_min_isk"), 0)
                prim_max_isk = IfDBNull(rs.Item("prim_max_isk"), 0)
                prim_min_vade_sapma = IfDBNull(rs.Item("prim_min_vade_sapma"), 0)
                prim_max_vade_sapma = IfDBNull(rs.Item("prim_max_vade_sapma"), 0)
                prim_hesap_sekli = IfDBNull(rs.Item("prim_hesap_sekli"), 0)
                prim_odemeye_bagli = IfDBNull(rs.Item("prim_odemeye_bagli"), 0)

                ' An empty sWhere happens only without sFilter and without a date bound. The local
                ' table is then either freshly emptied or holds no dated rows, so rows are
                ' inserted directly; otherwise the key is looked up to choose between insert and
                ' update.
                If sWhere = "" Then
                    Insert_Local()
                Else
                    '?Update || ?Insert kontrolu 
                    bInsert = True
                    ' A fresh command is created each time because cmd was disposed earlier and
                    ' each lookup disposes its own.
                    cmd = New SqlServerCe.SqlCeCommand
                    With cmd
                        .Connection = dbConnCE
                        .CommandText = "SELECT prim_RECno FROM STOK_PRIM_TANIMLARI WHERE prim_RECno=" & prim_RECno
                        rslocal = .ExecuteReader
                        If rslocal.Read Then
                            bInsert = False
                        End If
                        rslocal.Close()
                        rslocal.Dispose()
                        .Dispose()
                    End With
                    If bInsert = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If
                ' DoEvents lets pending window messages run between rows, and glb_ProsesCanceled
                ' is checked right after. Rows already copied remain in the local table when the
                ' loop exits.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled = True Then Exit Do
            Loop
            ' This is also reached after a cancel, so True does not mean every counted row was
            ' copied.
            Download_All_FromServer = True
            Finally
                rs.Close()
                If bAlreadyConnected = False Then
                    StopDBConn()
                End If
            End Try

        End With
    End Function
    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA lists it, so repeat calls do nothing, and
    ''' a closed connection returns at once. Creating a new instance afterwards recreates the table
    ''' through the constructor.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean
        bTableExist = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_PRIM_TANIMLARI'"
            rs = .ExecuteReader
            If rs.Read Then
                bTableExist = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With
        If bTableExist = True Then
            cmd = New SqlServerCe.SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_PRIM_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub
    ''' <summary>
    ''' Resets every field except bTransfer to 0, an empty string or 1900-01-01, clears sFilter,
    ''' then makes sure the local table exists. bTransfer keeps the Long default of 0.
    ''' </summary>
    Public Sub New()
        prim_RECno = 0
        prim_RECid_DBCno = 0
        prim_RECid_RECno = 0
        prim_SpecRECno = 0
        prim_iptal = 0
        prim_fileid = 0
        prim_hidden = 0
        prim_kilitli = 0
        prim_degisti = 0
        prim_checksum = 0
        prim_create_user = 0
        prim_create_date = DateSerial(1900, 1, 1)
        prim_lastup_user = 0
        prim_lastup_date = DateSerial(1900, 1, 1)
        prim_special1 = ""
        prim_special2 = ""
        prim_special3 = ""
        prim_kod = ""
        prim_adi = ""
        prim_satirno = 0
        prim_yuzdesi = 0
        prim_min_isk = 0
        prim_max_isk = 0
        prim_min_vade_sapma = 0
        prim_max_vade_sapma = 0
        prim_hesap_sekli = 0
        prim_odemeye_bagli = 0
        sFilter = ""

        ' With the local connection closed, the table check is skipped, so an instance created
        ' before the database is opened does not create the table.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean
        bTableExist = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_PRIM_TANIMLARI'"
            rs = .ExecuteReader
            If rs.Read Then
                bTableExist = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With
        ' Creation happens once per local database, because later instances find the table in
        ' INFORMATION_SCHEMA and skip CreateTable_Local.
        If bTableExist = False Then
            CreateTable_Local()
        End If

    End Sub
End Class
