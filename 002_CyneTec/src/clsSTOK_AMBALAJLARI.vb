Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.data.ConnectionState

Public Class clsSTOK_AMBALAJLARI
    ''' <summary>
    ''' Key of the row in every WHERE clause this class builds. Zero means no number yet:
    ''' Insert_Local then takes the local MAX plus one, and UploadToServer lets the server assign an
    ''' identity value and reads it back.
    ''' </summary>
    Public amb_RECno As Long = 0
    Public amb_RECid_DBCno As Integer = 0
    Public amb_RECid_RECno As Long = 0
    Public amb_SpecRECno As Long = 0
    Public amb_iptal As Long = 0
    Public amb_fileid As Integer = 0
    Public amb_hidden As Long = 0
    Public amb_kilitli As Long = 0
    Public amb_degisti As Long = 0
    Public amb_checksum As Long = 0
    Public amb_create_user As Integer = 0
    ''' <summary>
    ''' 1900-01-01 is the value the dates hold until a row is read. The Select and Download methods
    ''' also put it back when the date column is NULL.
    ''' </summary>
    Public amb_create_date As Date = DateSerial(1900, 1, 1)
    Public amb_lastup_user As Integer = 0
    Public amb_lastup_date As Date = DateSerial(1900, 1, 1)
    Public amb_special1 As String = ""
    Public amb_special2 As String = ""
    Public amb_special3 As String = ""
    Public amb_kod As String = ""
    Public amb_ismi As String = ""
    Public amb_miktar As Double = 0
    Public amb_dara As Double = 0
    ''' <summary>
    ''' Appears only in the local table and local statements. Select_Online and the download queries
    ''' never read it, so a row inserted locally during a download gets whatever value the object
    ''' already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' SQL fragment appended right after "WHERE 1=1", so it must be empty or begin with AND.
    ''' Download_All_FromServer extends it while it runs and restores the caller's text in its
    ''' Finally block.
    ''' </summary>
    Public sFilter As String = ""


    ''' <summary>
    ''' Builds the local table. MID is an identity column separate from amb_RECno, and amb_RECno has
    ''' no uniqueness constraint, so keeping one row per number is up to the insert and download
    ''' logic. The constructor calls this when the table is missing.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdCreate As New SqlCeCommand
        With cmdCreate
            .Connection = dbConnCE
            ' Text columns are sized 4, 25 and 40 characters. Longer field values have to fit
            ' these widths when written locally.
            .CommandText = "CREATE TABLE STOK_AMBALAJLARI(MID INT IDENTITY(1,1) PRIMARY KEY ,amb_RECno INT DEFAULT 0  ,amb_RECid_DBCno INT DEFAULT 0 ,amb_RECid_RECno INT DEFAULT 0 ,amb_SpecRECno INT DEFAULT 0 ,amb_iptal INT DEFAULT 0 ,amb_fileid INT DEFAULT 0 ,amb_hidden INT DEFAULT 0 ,amb_kilitli INT DEFAULT 0  ,amb_degisti INT DEFAULT 0 ,amb_checksum INT DEFAULT 0 ,amb_create_user INT DEFAULT 0 ,amb_create_date DATETIME DEFAULT 0 ,amb_lastup_user INT DEFAULT 0 ,amb_lastup_date DATETIME DEFAULT 0 ,amb_special1 nVARCHAR(4)  DEFAULT '' ,amb_special2 nVARCHAR(4)  DEFAULT '',amb_special3 nVARCHAR(4)  DEFAULT '',amb_kod nVARCHAR(25)  DEFAULT '',amb_ismi nVARCHAR(40)  DEFAULT '',amb_miktar FLOAT DEFAULT 0 ,amb_dara FLOAT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. A row downloaded from the server arrives
    ''' with a nonzero amb_RECno and keeps that number, so local and server rows share keys.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdInsert As SqlCeCommand = New SqlCeCommand()
        Dim cmdMaxID As SqlCeCommand = New SqlCeCommand()
        Dim dr As SqlCeDataReader

        ' Only a zero key gets a generated number. If the local maximum is 17, the new row gets
        ' 18. On an empty table MAX returns NULL, the key stays 0, and the increment makes it 1.
        If amb_RECno = 0 Then
            cmdMaxID.Connection = dbConnCE
            cmdMaxID.CommandText = "SELECT MAX(amb_RECno) as MAXID FROM STOK_AMBALAJLARI WHERE 1=1 "
            dr = cmdMaxID.ExecuteReader()
            If dr.Read Then
                If Not IsDBNull(dr("MAXID")) Then amb_RECno = CLng(dr("MAXID"))
            End If

            dr.Close()
            dr.Dispose()
            cmdMaxID.Dispose()
            amb_RECno = amb_RECno + 1
        End If

        With cmdInsert
            .Connection = dbConnCE
            ' Text values are trimmed and each apostrophe becomes a space so the quoted literal
            ' stays closed: "a'b" is stored as "a b". Dates go through SQLDateTime and doubles
            ' through CommaToPoint before being concatenated.
            .CommandText = "INSERT INTO STOK_AMBALAJLARI (amb_RECno, amb_RECid_DBCno,amb_RECid_RECno,amb_SpecRECno,amb_iptal,amb_fileid,amb_hidden,amb_kilitli, amb_degisti,amb_checksum,amb_create_user,amb_create_date,amb_lastup_user,amb_lastup_date,amb_special1, amb_special2,amb_special3,amb_kod,amb_ismi,amb_miktar,amb_dara,bTransfer) VALUES (" & amb_RECno & ", " & amb_RECid_DBCno & "," & amb_RECid_RECno & "," & amb_SpecRECno & "," & amb_iptal & "," & amb_fileid & "," & amb_hidden & "," & amb_kilitli & ", " & amb_degisti & "," & amb_checksum & "," & amb_create_user & "," & SQLDateTime(amb_create_date) & "," & amb_lastup_user & "," & SQLDateTime(amb_lastup_date) & ",'" & Replace(Trim(amb_special1), "'", " ") & "', '" & Replace(Trim(amb_special2), "'", " ") & "','" & Replace(Trim(amb_special3), "'", " ") & "','" & Replace(Trim(amb_kod), "'", " ") & "','" & Replace(Trim(amb_ismi), "'", " ") & "'," & CommaToPoint(amb_miktar) & "," & CommaToPoint(amb_dara) & "," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Overwrites every column, key included, on all local rows whose amb_RECno equals the field.
    ''' If no row matches, the statement changes nothing and raises no error, which is why the
    ''' download loop checks for existence first.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdUpdate As New SqlCeCommand
        With cmdUpdate
            .Connection = dbConnCE
            .CommandText = "UPDATE STOK_AMBALAJLARI SET amb_RECno = " & amb_RECno & ",amb_RECid_DBCno = " & amb_RECid_DBCno & ",amb_RECid_RECno = " & amb_RECid_RECno & ",amb_SpecRECno = " & amb_SpecRECno & ",amb_iptal = " & amb_iptal & ",amb_fileid = " & amb_fileid & ",amb_hidden = " & amb_hidden & ",amb_kilitli = " & amb_kilitli & ",amb_degisti = " & amb_degisti & ",amb_checksum = " & amb_checksum & ",amb_create_user = " & amb_create_user & ",amb_create_date = " & SQLDateTime(amb_create_date) & ",amb_lastup_user = " & amb_lastup_user & ",amb_lastup_date = " & SQLDateTime(amb_lastup_date) & ",amb_special1 = '" & Replace(Trim(amb_special1), "'", " ") & "',amb_special2 = '" & Replace(Trim(amb_special2), "'", " ") & "',amb_special3 = '" & Replace(Trim(amb_special3), "'", " ") & "',amb_kod = '" & Replace(Trim(amb_kod), "'", " ") & "',amb_ismi = '" & Replace(Trim(amb_ismi), "'", " ") & "',amb_miktar = " & CommaToPoint(amb_miktar) & ",amb_dara = " & CommaToPoint(amb_dara) & " ,bTransfer = " & bTransfer & " WHERE amb_RECno = " & amb_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With


    End Function

    ''' <summary>
    ''' Removes every local row carrying the current amb_RECno. The in-memory fields are left as
    ''' they were.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdDelete As New SqlCeCommand
        With cmdDelete
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_AMBALAJLARI WHERE amb_RECno = " & amb_RECno

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row for amb_RECno into the fields. It returns False only when the local
    ''' connection is closed. It returns True even when no row matched; in that case every field
    ''' keeps its previous value.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdSelect As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Select_Local = False
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Function
        End If
        With cmdSelect
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_AMBALAJLARI WHERE amb_RECno = " & amb_RECno
            dr = .ExecuteReader
            ' At most one row is read. If duplicates of the key exist, the first one the reader
            ' returns wins.
            If dr.Read Then
                amb_RECno = CLng(IfDBNull(dr("amb_RECno"), 0))
                amb_RECid_DBCno = CInt(IfDBNull(dr("amb_RECid_DBCno"), 0))
                amb_RECid_RECno = CLng(IfDBNull(dr("amb_RECid_RECno"), 0))
                amb_SpecRECno = CLng(IfDBNull(dr("amb_SpecRECno"), 0))
                amb_iptal = CLng(IfDBNull(dr("amb_iptal"), 0))
                amb_fileid = CInt(IfDBNull(dr("amb_fileid"), 0))
                amb_hidden = CLng(IfDBNull(dr("amb_hidden"), 0))
                amb_kilitli = CLng(IfDBNull(dr("amb_kilitli"), 0))
                amb_degisti = CLng(IfDBNull(dr("amb_degisti"), 0))
                amb_checksum = CLng(IfDBNull(dr("amb_checksum"), 0))
                amb_create_user = CInt(IfDBNull(dr("amb_create_user"), 0))
                amb_create_date = CDate(IfDBNull(dr("amb_create_date"), DateSerial(1900, 1, 1)))
                amb_lastup_user = CInt(IfDBNull(dr("amb_lastup_user"), 0))
                amb_lastup_date = CDate(IfDBNull(dr("amb_lastup_date"), DateSerial(1900, 1, 1)))
                amb_special1 = CStr(IfDBNull(dr("amb_special1"), ""))
                amb_special2 = CStr(IfDBNull(dr("amb_special2"), ""))
                amb_special3 = CStr(IfDBNull(dr("amb_special3"), ""))
                amb_kod = CStr(IfDBNull(dr("amb_kod"), ""))
                amb_ismi = CStr(IfDBNull(dr("amb_ismi"), ""))
                amb_miktar = CDbl(IfDBNull(dr("amb_miktar"), 0))
                amb_dara = CDbl(IfDBNull(dr("amb_dara"), 0))
                ' This column is converted without the IfDBNull fallback used for the other
                ' columns.
                bTransfer = CLng(dr("bTransfer"))
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function

    ''' <summary>
    ''' Loads the server row for amb_RECno into the fields, leaving bTransfer untouched because it
    ''' is not selected. A query error propagates to the caller after the Finally block has cleaned
    ''' up.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdSelect As New SqlCommand
        Dim dr As SqlDataReader
        ' True when the caller already had the server connection open. Only a connection this
        ' method opened itself is closed again, so a caller's open connection survives the call.
        Dim bCN As Boolean
        Select_Online = False
        If Not dbConn.State = ConnectionState.Open Then
            bCN = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCN = True
        End If

        With cmdSelect
            .Connection = dbConn
            .CommandText = "SELECT amb_RECno, amb_RECid_DBCno,amb_RECid_RECno,amb_SpecRECno,amb_iptal,amb_fileid,amb_hidden,amb_kilitli, amb_degisti,amb_checksum,amb_create_user,amb_create_date,amb_lastup_user,amb_lastup_date,amb_special1, amb_special2,amb_special3,amb_kod,amb_ismi,amb_miktar,amb_dara FROM STOK_AMBALAJLARI WHERE amb_RECno = " & amb_RECno
            Try
            dr = .ExecuteReader
            If dr.Read Then
                amb_RECno = CLng(IfDBNull(dr("amb_RECno"), 0))
                amb_RECid_DBCno = CInt(IfDBNull(dr("amb_RECid_DBCno"), 0))
                amb_RECid_RECno = CLng(IfDBNull(dr("amb_RECid_RECno"), 0))
                amb_SpecRECno = CLng(IfDBNull(dr("amb_SpecRECno"), 0))
                amb_iptal = CLng(IfDBNull(dr("amb_iptal"), 0))
                amb_fileid = CInt(IfDBNull(dr("amb_fileid"), 0))
                amb_hidden = CLng(IfDBNull(dr("amb_hidden"), 0))
                amb_kilitli = CLng(IfDBNull(dr("amb_kilitli"), 0))
                amb_degisti = CLng(IfDBNull(dr("amb_degisti"), 0))
                amb_checksum = CLng(IfDBNull(dr("amb_checksum"), 0))
                amb_create_user = CInt(IfDBNull(dr("amb_create_user"), 0))
                amb_create_date = CDate(IfDBNull(dr("amb_create_date"), DateSerial(1900, 1, 1)))
                amb_lastup_user = CInt(IfDBNull(dr("amb_lastup_user"), 0))
                amb_lastup_date = CDate(IfDBNull(dr("amb_lastup_date"), DateSerial(1900, 1, 1)))
                amb_special1 = CStr(IfDBNull(dr("amb_special1"), ""))
                amb_special2 = CStr(IfDBNull(dr("amb_special2"), ""))
                amb_special3 = CStr(IfDBNull(dr("amb_special3"), ""))
                amb_kod = CStr(IfDBNull(dr("amb_kod"), ""))
                amb_ismi = CStr(IfDBNull(dr("amb_ismi"), ""))
                amb_miktar = CDbl(IfDBNull(dr("amb_miktar"), 0))
                amb_dara = CDbl(IfDBNull(dr("amb_dara"), 0))


            End If

            ' Reached after the read whether or not a row matched, so True means the query ran,
            ' not that the record exists.
            Select_Online = True
            Finally
            ' The reader is still Nothing if ExecuteReader failed, hence the check before closing.
            If dr IsNot Nothing Then dr.Close()
            If bCN = False Then StopDBConn()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Pushes the current fields to the server: an INSERT when amb_RECno is 0, otherwise an UPDATE
    ''' by key. Any runtime error jumps to the ex label, which returns False, closes what is open
    ''' and shows the error number and text.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo ex
        Dim bCN As Boolean
        Dim cmdUpload As New SqlCommand
        Dim dr As SqlDataReader
        UploadToServer = False
        ' The local connection must be open even though only the server connection is used below.
        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If Not dbConn.State = ConnectionState.Open Then
            bCN = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCN = True
        End If

        cmdUpload.Connection = dbConn
        Dim bInsertMode As Boolean = True
        If amb_RECno = 0 Then
            bInsertMode = True
        Else
            bInsertMode = False
        End If
        If bInsertMode Then

            With cmdUpload
                ' The server fills the key itself. Both user columns come from glb_User_no and
                ' both dates from the server's GETDATE(), so the field values for creator and
                ' dates are not sent.
                .CommandText = "INSERT INTO STOK_AMBALAJLARI (amb_RECid_DBCno,amb_RECid_RECno,amb_SpecRECno,amb_iptal,amb_fileid,amb_hidden,amb_kilitli, amb_degisti,amb_checksum,amb_create_user,amb_create_date,amb_lastup_user,amb_lastup_date,amb_special1, amb_special2,amb_special3,amb_kod,amb_ismi,amb_miktar,amb_dara) VALUES (" & amb_RECid_DBCno & "," & amb_RECid_RECno & ",  " & amb_SpecRECno & "," & amb_iptal & "," & amb_fileid & "," & amb_hidden & "," & amb_kilitli & "," & amb_degisti & "," & amb_checksum & "," & glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE(),'" & Replace(Trim(amb_special1), "'", " ") & "','" & Replace(Trim(amb_special2), "'", " ") & "','" & Replace(Trim(amb_special3), "'", " ") & "','" & Replace(Trim(amb_kod), "'", " ") & "','" & Replace(Trim(amb_ismi), "'", " ") & "'," & CommaToPoint(amb_miktar) & "," & CommaToPoint(amb_dara) & "  )"
                .ExecuteNonQuery()
            End With


            ' @@IDENTITY still holds the key of the INSERT just run on this same connection. The
            ' new row is therefore found and gets amb_RECid_RECno equal to its own amb_RECno.
            cmdUpload.CommandText = "UPDATE STOK_AMBALAJLARI SET amb_RECid_RECno=amb_RECno WHERE amb_RECno=@@IDENTITY"
            cmdUpload.ExecuteNonQuery()

            ' Reading the identity back stores the server-assigned number in amb_RECno. A later
            ' upload of the same object then takes the UPDATE branch.
            cmdUpload.CommandText = "select @@IDENTITY as RECid"
            dr = cmdUpload.ExecuteReader
            If dr.Read Then
                amb_RECno = CLng(dr("RECid"))
            End If
            dr.Close()

        Else

            With cmdUpload
                ' The creator and creation date are left unchanged on update. Only the last-update
                ' user and date are refreshed, from glb_User_no and GETDATE().
                .CommandText = "UPDATE STOK_AMBALAJLARI SET amb_RECid_DBCno = " & amb_RECid_DBCno & ",amb_RECid_RECno = " & amb_RECid_RECno & ",amb_SpecRECno = " & amb_SpecRECno & ",amb_iptal = " & amb_iptal & ",amb_fileid = " & amb_fileid & ",amb_hidden = " & amb_hidden & ",amb_kilitli = " & amb_kilitli & ",amb_degisti = " & amb_degisti & ",amb_checksum = " & amb_checksum & ",amb_lastup_user = " & glb_User_no & ",amb_lastup_date = GETDATE(),amb_special1 = '" & Replace(Trim(amb_special1), "'", " ") & "',amb_special2 = '" & Replace(Trim(amb_special2), "'", " ") & "',amb_special3 = '" & Replace(Trim(amb_special3), "'", " ") & "',amb_kod = '" & Replace(Trim(amb_kod), "'", " ") & "',amb_ismi = '" & Replace(Trim(amb_ismi), "'", " ") & "',amb_miktar = " & CommaToPoint(amb_miktar) & ",amb_dara = " & CommaToPoint(amb_dara) & " WHERE amb_RECno = " & amb_RECno
                .ExecuteNonQuery()
            End With

        End If
        If Not bCN Then StopDBConn()
        ' Return leaves before the ex label, so the cleanup below runs only after an error.
        Return True
ex:
        UploadToServer = False
        If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If Not bCN Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. By default the local table is emptied and every
    ''' server row matching sFilter is inserted. With bOnlyModified, only rows changed since the
    ''' newest local amb_lastup_date are fetched and inserted or updated.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmdDownload As New SqlCommand
        Dim cmdDeleteLocal As New SqlCeCommand
        Dim cmdLocal As New SqlCeCommand
        Dim bCN As Boolean
        Dim bInsertMode As Boolean
        Dim drLocal As SqlCeDataReader
        Dim dr As SqlDataReader
        ' The original filter is saved because the modified-only branch appends a date condition
        ' to Me.sFilter, which must not leak to later calls.
        Dim sFilterOrg As String = Me.sFilter
        Download_All_FromServer = False
        If Not dbConn.State = ConnectionState.Open Then
            bCN = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCN = True
        End If
        Try
        If bOnlyModified = False Then


            ' A full download starts from an empty local table, so each server row can be inserted
            ' without a duplicate check when no filter is set.
            With cmdDeleteLocal
                .Connection = dbConnCE
                .CommandText = "DELETE FROM STOK_AMBALAJLARI"
                .ExecuteNonQuery()

                .Dispose()
            End With
        Else
            With cmdLocal
                .Connection = dbConnCE
                ' The maximum is taken over the local rows matching the same filter, so different
                ' filtered subsets track their own newest date.
                .CommandText = "SELECT MAX(amb_lastup_date) as MAX_EditDate FROM STOK_AMBALAJLARI WHERE 1=1 " & Me.sFilter
                drLocal = .ExecuteReader
                If drLocal.Read Then
                    ' Uses >= rather than >, so rows stamped exactly at the newest local date are
                    ' fetched again. They already exist locally and go through Update_Local
                    ' instead of being duplicated. If the local table holds no matching rows, MAX
                    ' is NULL, no condition is added and all matching server rows come down.
                    If Not IsDBNull(drLocal("MAX_EditDate")) Then Me.sFilter = Me.sFilter & " AND amb_lastup_date>=" & SQLDateTime(CDate(drLocal("MAX_EditDate"))) & " "
                End If
                drLocal.Close()
                drLocal.Dispose()
                .Dispose()
            End With
        End If

        With cmdDownload
            .Connection = dbConn
            ' The count feeds glb_ProsesMaxRecord before the loop so a progress display can
            ' compare glb_ProsesActiveRecord against it.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_AMBALAJLARI WHERE 1=1 " & Me.sFilter
            dr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dr.Read Then
                glb_ProsesMaxRecord = CInt(IfDBNull(dr("ToplamKayit"), 0))
            End If
            dr.Close()

            .CommandText = "SELECT amb_RECno, amb_RECid_DBCno,amb_RECid_RECno,amb_SpecRECno,amb_iptal,amb_fileid,amb_hidden,amb_kilitli, amb_degisti,amb_checksum,amb_create_user,amb_create_date,amb_lastup_user,amb_lastup_date,amb_special1, amb_special2,amb_special3,amb_kod,amb_ismi,amb_miktar,amb_dara FROM STOK_AMBALAJLARI  WHERE 1=1 " & Me.sFilter
            ' Ordering by last-update date and then key processes rows oldest change first.
            .CommandText = .CommandText & "  ORDER BY amb_lastup_date,amb_RECno "

            dr = .ExecuteReader
            Do While dr.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                ' Each server row is loaded into this object's own fields, because Insert_Local
                ' and Update_Local write from those fields. After the loop the object holds the
                ' last row read.
                amb_RECno = CLng(IfDBNull(dr("amb_RECno"), 0))
                amb_RECid_DBCno = CInt(IfDBNull(dr("amb_RECid_DBCno"), 0))
                amb_RECid_RECno = CLng(IfDBNull(dr("amb_RECid_RECno"), 0))
                amb_SpecRECno = CLng(IfDBNull(dr("amb_SpecRECno"), 0))
                amb_iptal = CLng(IfDBNull(dr("amb_iptal"), 0))
                amb_fileid = CInt(IfDBNull(dr("amb_fileid"), 0))
                amb_hidden = CLng(IfDBNull(dr("amb_hidden"), 0))
                amb_kilitli = CLng(IfDBNull(dr("amb_kilitli"), 0))
                amb_degisti = CLng(IfDBNull(dr("amb_degisti"), 0))
                amb_checksum = CLng(IfDBNull(dr("amb_checksum"), 0))
                amb_create_user = CInt(IfDBNull(dr("amb_create_user"), 0))
                amb_create_date = CDate(IfDBNull(dr("amb_create_date"), DateSerial(1900, 1, 1)))
                amb_lastup_user = CInt(IfDBNull(dr("amb_lastup_user"), 0))
                amb_lastup_date = CDate(IfDBNull(dr("amb_lastup_date"), DateSerial(1900, 1, 1)))
                amb_special1 = CStr(IfDBNull(dr("amb_special1"), ""))
                amb_special2 = CStr(IfDBNull(dr("amb_special2"), ""))
                amb_special3 = CStr(IfDBNull(dr("amb_special3"), ""))
                amb_kod = CStr(IfDBNull(dr("amb_kod"), ""))
                amb_ismi = CStr(IfDBNull(dr("amb_ismi"), ""))
                amb_miktar = CDbl(IfDBNull(dr("amb_miktar"), 0))
                amb_dara = CDbl(IfDBNull(dr("amb_dara"), 0))


                ' This tests Me.sFilter after any date condition was appended. An empty filter
                ' occurs only on a full download without a caller filter, when the local table was
                ' just emptied and a plain insert is enough.
                If sFilter = "" Then
                    Call Insert_Local()
                Else

                    bInsertMode = True

                    cmdLocal = New SqlCeCommand
                    With cmdLocal
                        .Connection = dbConnCE
                        ' With a filter, the local table may already hold this key, either from a
                        ' modified-only run or because a full download with a filter still cleared
                        ' everything. So existence decides between insert and update.
                        .CommandText = "SELECT amb_RECno FROM STOK_AMBALAJLARI WHERE amb_RECno=" & amb_RECno

                        drLocal = .ExecuteReader
                        If drLocal.Read Then
                            bInsertMode = False
                        End If
                        drLocal.Close()
                        drLocal.Dispose()
                        .Dispose()
                    End With
                    If bInsertMode Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If

                ' DoEvents keeps the window responsive and lets a cancel action set
                ' glb_ProsesCanceled. Cancelling stops the loop, but the method still reaches the
                ' line that returns True.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do

            Loop
            dr.Close()
        End With

        Download_All_FromServer = True
        Finally
            ' Restores the caller's filter on every exit path, including exceptions, before
            ' closing the reader and any server connection opened here.
            Me.sFilter = sFilterOrg
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If bCN = False Then StopDBConn()
        End Try

    End Function

    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA lists it, so calling this on a missing
    ''' table does nothing. It also does nothing when the local connection is closed.
    ''' </summary>
    Public Sub DropTable()
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If
        With dbConnCE
            Dim cmdDropTable As New SqlCeCommand
            Dim drDropTable As SqlCeDataReader
            Dim bTableExists As Boolean = False
            With cmdDropTable
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_AMBALAJLARI'"
                drDropTable = .ExecuteReader
                If drDropTable.Read Then
                    bTableExists = True
                End If
                drDropTable.Close()
                drDropTable.Dispose()
                .Dispose()
            End With

            If Not bTableExists Then Exit Sub

            cmdDropTable = New SqlCeCommand
            With cmdDropTable
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_AMBALAJLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End With
    End Sub


    ''' <summary>
    ''' Ensures the local table exists before any other method uses it. The check is skipped when
    ''' the local connection is not yet open, so an instance created before the connection opens
    ''' never creates the table.
    ''' </summary>
    Sub New()
        If Not dbConnCE.State = ConnectionState.Open Then Exit Sub
        Dim cmdDropTable As New SqlCeCommand
        Dim drDropTable As SqlCeDataReader
        Dim bTableExists As Boolean = False
        With cmdDropTable
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_AMBALAJLARI'"
            drDropTable = .ExecuteReader
            If drDropTable.Read Then
                bTableExists = True
            End If
            drDropTable.Close()
            drDropTable.Dispose()
            .Dispose()
        End With

        If Not bTableExists Then Me.CreateTable_Local()
    End Sub

End Class
