' Keeps one row of the ODEME_PLANLARI table in public fields and moves it between a local SQL
' Server Compact database (dbConnCE) and a remote SQL Server (dbConn). Every method reads or
' writes the same fields, so the caller sets them (or a Select call fills them) before calling
' Insert, Update, Delete or Upload. Download_All_FromServer passes each server row through these
' fields and then calls Insert_Local or Update_Local for it. The upload path inserts when
' odp_RECno is zero and updates otherwise. sFilter is shared state that the download appends SQL
' conditions to.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe


Public Class clsODEME_PLANLARI
    ''' <summary>
    ''' Key that every local and server WHERE clause matches on; zero means the record has no number
    ''' yet, which makes Insert_Local assign one and makes the upload methods insert instead of
    ''' update.
    ''' </summary>
    Public odp_RECno As Long = 0
    Public odp_RECid_DBCno As Integer = 0
    Public odp_RECid_RECno As Long = 0
    Public odp_SpecRECno As Long = 0
    Public odp_iptal As Long = 0
    Public odp_fileid As Integer = 0
    Public odp_hidden As Long = 0
    Public odp_kilitli As Long = 0
    Public odp_degisti As Long = 0
    Public odp_checksum As Long = 0
    Public odp_create_user As Integer = 0
    ''' <summary>
    ''' Both dates start at 1 Jan 1900, the same value the Select and download code substitutes when
    ''' the column is NULL.
    ''' </summary>
    Public odp_create_date As Date = DateSerial(1900, 1, 1)
    Public odp_lastup_user As Integer = 0
    Public odp_lastup_date As Date = DateSerial(1900, 1, 1)
    Public odp_special1 As String = ""
    Public odp_special2 As String = ""
    Public odp_special3 As String = ""
    Public odp_no As Long = 0
    Public odp_kodu As String = ""
    Public odp_adi As String = ""
    Public odp_aratop As String = ""
    Public odp_masraf As String = ""
    Public odp_vergi As String = ""
    Public odp_ortgun As Long = 0

    ''' <summary>
    ''' Exists only in the local table: Insert_Local and Update_Local write it and Select_Local
    ''' reads it, but no server query sends or reads it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' SQL fragment appended after "WHERE 1=1 " in the download's server queries and its local
    ''' max-date query, so it must be empty or start with AND; the download appends to it and
    ''' nothing in the class resets it, so conditions from an earlier call on the same instance
    ''' remain.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local table with MID as a local identity key; odp_RECno is an ordinary column
    ''' with no unique constraint, and callers must keep text within the nVARCHAR widths (4, 25, 50,
    ''' 40) because the writers only trim spaces and replace quotes.
    ''' </summary>
    Function CreateTable_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE ODEME_PLANLARI(" _
 & "MID INT IDENTITY(1,1) PRIMARY KEY " _
 & ",odp_RECno INT DEFAULT 0  " _
 & ",odp_RECid_DBCno INT DEFAULT 0 " _
 & ",odp_RECid_RECno INT DEFAULT 0 " _
 & ",odp_SpecRECno INT DEFAULT 0 " _
 & ",odp_iptal INT DEFAULT 0 " _
 & ",odp_fileid INT DEFAULT 0 " _
 & ",odp_hidden INT DEFAULT 0 " _
 & ",odp_kilitli INT DEFAULT 0  " _
 & ",odp_degisti INT DEFAULT 0 " _
 & ",odp_checksum INT DEFAULT 0 " _
 & ",odp_create_user INT DEFAULT 0 " _
 & ",odp_create_date DATETIME DEFAULT 0 " _
 & ",odp_lastup_user INT DEFAULT 0 " _
 & ",odp_lastup_date DATETIME DEFAULT 0 " _
 & ",odp_special1 nVARCHAR(4)  DEFAULT '' " _
 & ",odp_special2 nVARCHAR(4)  DEFAULT ''" _
 & ",odp_special3 nVARCHAR(4)  DEFAULT ''" _
 & ",odp_no INT DEFAULT 0 " _
 & ",odp_kodu nVARCHAR(25)  DEFAULT ''" _
 & ",odp_adi nVARCHAR(50)  DEFAULT ''" _
 & ",odp_aratop nVARCHAR(40)  DEFAULT ''" _
 & ",odp_masraf nVARCHAR(40)  DEFAULT '' " _
 & ",odp_vergi nVARCHAR(40)  DEFAULT ''" _
 & ",odp_ortgun INT DEFAULT 0 " _
 & ",bTransfer INT DEFAULT 0" _
& ")"
            ' CREATE TABLE fails if the table already exists, which is why New checks
            ' INFORMATION_SCHEMA before calling this.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row; when odp_RECno is zero it first takes the
    ''' local MAX plus one and leaves that number in the field for the caller, e.g. keys 1, 2 and 7
    ''' give 8, and an empty table gives 1.
    ''' </summary>
    Function Insert_Local()
        Dim cmd As New SqlCeCommand
        Dim cmd_temp As New SqlCeCommand
        Dim dr As SqlCeDataReader

        If odp_RECno = 0 Then
            cmd_temp.Connection = dbConnCE
            cmd_temp.CommandText = "SELECT MAX(odp_RECno) as MAXID FROM ODEME_PLANLARI WHERE 1=1 "
            dr = cmd_temp.ExecuteReader
            If dr.Read Then
                ' MAX returns NULL on an empty table, so odp_RECno stays 0 and the increment below
                ' makes it 1.
                If Not IsDBNull(dr("MAXID")) Then odp_RECno = dr("MAXID")
            End If
            dr.Close()
            dr.Dispose()
            cmd_temp.Dispose()
            odp_RECno += 1
        End If
        With cmd
            .Connection = dbConnCE
            ' Builds literal SQL: numbers go in with CStr, dates through SQLDateTime, and each
            ' text value is trimmed with single quotes turned into spaces so it cannot end the
            ' literal early, e.g. "a'b" is stored as "a b".
            .CommandText = "INSERT INTO ODEME_PLANLARI (" _
& "odp_RECno" _
& ", odp_RECid_DBCno" _
& ",odp_RECid_RECno" _
& ",odp_SpecRECno" _
& ",odp_iptal" _
& ",odp_fileid" _
& ",odp_hidden" _
& ",odp_kilitli" _
& ", odp_degisti" _
& ",odp_checksum" _
& ",odp_create_user" _
& ",odp_create_date" _
& ",odp_lastup_user" _
& ",odp_lastup_date" _
& ",odp_special1" _
& ", odp_special2" _
& ",odp_special3" _
& ",odp_no" _
& ",odp_kodu" _
& ",odp_adi" _
& ",odp_aratop" _
& ",odp_masraf" _
& ", odp_vergi" _
& ",odp_ortgun" _
& ",bTransfer" _
& ") VALUES (" _
& CStr(odp_RECno) _
& ", " & CStr(odp_RECid_DBCno) _
& "," & CStr(odp_RECid_RECno) _
& "," & CStr(odp_SpecRECno) _
& "," & CStr(odp_iptal) _
& "," & CStr(odp_fileid) _
& "," & CStr(odp_hidden) _
& "," & CStr(odp_kilitli) _
& ", " & CStr(odp_degisti) _
& "," & CStr(odp_checksum) _
& "," & CStr(odp_create_user) _
& "," & SQLDateTime(odp_create_date) _
& "," & CStr(odp_lastup_user) _
& "," & SQLDateTime(odp_lastup_date) _
& ",'" & Replace(Trim(odp_special1), "'", " ") _
& "', '" & Replace(Trim(odp_special2), "'", " ") _
& "','" & Replace(Trim(odp_special3), "'", " ") _
& "'," & CStr(odp_no) _
& ",'" & Replace(Trim(odp_kodu), "'", " ") _
& "','" & Replace(Trim(odp_adi), "'", " ") _
& "','" & Replace(Trim(odp_aratop), "'", " ") _
& "','" & Replace(Trim(odp_masraf), "'", " ") _
& "', '" & Replace(Trim(odp_vergi), "'", " ") _
& "'," & CStr(odp_ortgun) _
& "," & CStr(bTransfer) _
& ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the local rows whose odp_RECno matches the field; if no row
    ''' matches, nothing is changed and no error is raised, so a caller needing insert-or-update
    ''' must check first, as the download does.
    ''' </summary>
    Function Update_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE ODEME_PLANLARI" _
 & " SET odp_RECno = " & CStr(odp_RECno) _
 & ",odp_RECid_DBCno = " & CStr(odp_RECid_DBCno) _
 & ",odp_RECid_RECno = " & CStr(odp_RECid_RECno) _
 & ",odp_SpecRECno = " & CStr(odp_SpecRECno) _
 & ",odp_iptal = " & CStr(odp_iptal) _
 & ",odp_fileid = " & CStr(odp_fileid) _
 & ",odp_hidden = " & CStr(odp_hidden) _
 & ",odp_kilitli = " & CStr(odp_kilitli) _
 & ",odp_degisti = " & CStr(odp_degisti) _
 & ",odp_checksum = " & CStr(odp_checksum) _
 & ",odp_create_user = " & CStr(odp_create_user) _
 & ",odp_create_date = " & SQLDateTime(odp_create_date) _
 & ",odp_lastup_user = " & CStr(odp_lastup_user) _
 & ",odp_lastup_date = " & SQLDateTime(odp_lastup_date) _
 & ",odp_special1 = '" & Replace(Trim(odp_special1), "'", " ") _
 & "',odp_special2 = '" & Replace(Trim(odp_special2), "'", " ") _
 & "',odp_special3 = '" & Replace(Trim(odp_special3), "'", " ") _
 & "',odp_no = " & CStr(odp_no) _
 & ",odp_kodu = '" & Replace(Trim(odp_kodu), "'", " ") _
 & "',odp_adi = '" & Replace(Trim(odp_adi), "'", " ") _
 & "',odp_aratop = '" & Replace(Trim(odp_aratop), "'", " ") _
 & "',odp_masraf = '" & Replace(Trim(odp_masraf), "'", " ") _
 & "',odp_vergi = '" & Replace(Trim(odp_vergi), "'", " ") _
 & "',odp_ortgun = " & CStr(odp_ortgun) _
 & " ,bTransfer = " & CStr(bTransfer) _
 & " WHERE odp_RECno = " & CStr(odp_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Deletes by odp_RECno; since that column is not unique, every local row carrying the number
    ''' is removed.
    ''' </summary>
    Sub Delete_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM ODEME_PLANLARI WHERE odp_RECno = " & CStr(odp_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed; when no row matches it still returns
    ''' True and the fields keep their earlier values, so the return value does not tell whether the
    ''' record was found.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader

        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM ODEME_PLANLARI WHERE odp_RECno = " & CStr(odp_RECno)
            dr = .ExecuteReader
        End With
        If dr.Read Then
            odp_RECno = IfDBNull(dr("odp_RECno"), 0)
            odp_RECid_DBCno = IfDBNull(dr("odp_RECid_DBCno"), 0)
            odp_RECid_RECno = IfDBNull(dr("odp_RECid_RECno"), 0)
            odp_SpecRECno = IfDBNull(dr("odp_SpecRECno"), 0)
            odp_iptal = IfDBNull(dr("odp_iptal"), 0)
            odp_fileid = IfDBNull(dr("odp_fileid"), 0)
            odp_hidden = IfDBNull(dr("odp_hidden"), 0)
            odp_kilitli = IfDBNull(dr("odp_kilitli"), 0)
            odp_degisti = IfDBNull(dr("odp_degisti"), 0)
            odp_checksum = IfDBNull(dr("odp_checksum"), 0)
            odp_create_user = IfDBNull(dr("odp_create_user"), 0)
            odp_create_date = IfDBNull(dr("odp_create_date"), DateSerial(1900, 1, 1))
            odp_lastup_user = IfDBNull(dr("odp_lastup_user"), 0)
            odp_lastup_date = IfDBNull(dr("odp_lastup_date"), DateSerial(1900, 1, 1))
            odp_special1 = IfDBNull(dr("odp_special1"), "")
            odp_special2 = IfDBNull(dr("odp_special2"), "")
            odp_special3 = IfDBNull(dr("odp_special3"), "")
            odp_no = IfDBNull(dr("odp_no"), 0)
            odp_kodu = IfDBNull(dr("odp_kodu"), "")
            odp_adi = IfDBNull(dr("odp_adi"), "")
            odp_aratop = IfDBNull(dr("odp_aratop"), "")
            odp_masraf = IfDBNull(dr("odp_masraf"), "")
            odp_vergi = IfDBNull(dr("odp_vergi"), "")
            odp_ortgun = IfDBNull(dr("odp_ortgun"), 0)
            ' Read without a NULL substitute; the column defaults to 0 and Insert_Local always
            ' supplies a value.
            bTransfer = dr("bTransfer")
        End If
        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        Select_Local = True

    End Function

    ''' <summary>
    ''' Fills the fields from the server row with the current odp_RECno, opening dbConn if needed;
    ''' bTransfer is left untouched, and as with Select_Local a missing row still returns True.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        Dim bBaglantiVardi As Boolean

        Select_Online = False

        ' bBaglantiVardi records whether dbConn was already open on entry, so the method closes it
        ' at the end only if it opened it here; UploadToServer and the download use the same
        ' pattern.
        If dbConn.State <> ConnectionState.Open Then
            bBaglantiVardi = False
            If Not StartDBConn Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBaglantiVardi = True
        End If

        With cmd
            .Connection = dbConn
            .CommandText = "SELECT " _
 & "odp_RECno, odp_RECid_DBCno,odp_RECid_RECno,odp_SpecRECno,odp_iptal,odp_fileid,odp_hidden,odp_kilitli, odp_degisti,odp_checksum,odp_create_user,odp_create_date,odp_lastup_user,odp_lastup_date,odp_special1, odp_special2,odp_special3,odp_no,odp_kodu,odp_adi,odp_aratop,odp_masraf, odp_vergi,odp_ortgun" _
 & " FROM ODEME_PLANLARI WHERE odp_RECno = " & CStr(odp_RECno)
            dr = .ExecuteReader
        End With
        If dr.Read Then
            odp_RECno = IfDBNull(dr("odp_RECno"), 0)
            odp_RECid_DBCno = IfDBNull(dr("odp_RECid_DBCno"), 0)
            odp_RECid_RECno = IfDBNull(dr("odp_RECid_RECno"), 0)
            odp_SpecRECno = IfDBNull(dr("odp_SpecRECno"), 0)
            odp_iptal = IfDBNull(dr("odp_iptal"), 0)
            odp_fileid = IfDBNull(dr("odp_fileid"), 0)
            odp_hidden = IfDBNull(dr("odp_hidden"), 0)
            odp_kilitli = IfDBNull(dr("odp_kilitli"), 0)
            odp_degisti = IfDBNull(dr("odp_degisti"), 0)
            odp_checksum = IfDBNull(dr("odp_checksum"), 0)
            odp_create_user = IfDBNull(dr("odp_create_user"), 0)
            odp_create_date = IfDBNull(dr("odp_create_date"), DateSerial(1900, 1, 1))
            odp_lastup_user = IfDBNull(dr("odp_lastup_user"), 0)
            odp_lastup_date = IfDBNull(dr("odp_lastup_date"), DateSerial(1900, 1, 1))
            odp_special1 = IfDBNull(dr("odp_special1"), "")
            odp_special2 = IfDBNull(dr("odp_special2"), "")
            odp_special3 = IfDBNull(dr("odp_special3"), "")
            odp_no = IfDBNull(dr("odp_no"), 0)
            odp_kodu = IfDBNull(dr("odp_kodu"), "")
            odp_adi = IfDBNull(dr("odp_adi"), "")
            odp_aratop = IfDBNull(dr("odp_aratop"), "")
            odp_masraf = IfDBNull(dr("odp_masraf"), "")
            odp_vergi = IfDBNull(dr("odp_vergi"), "")
            odp_ortgun = IfDBNull(dr("odp_ortgun"), 0)
        End If
        dr.Close()

        Select_Online = True

        If Not bBaglantiVardi Then StopDBConn()

    End Function

    ''' <summary>
    ''' Sends the fields to the server inside the caller's transaction, inserting when odp_RECno is
    ''' zero and updating by odp_RECno otherwise; committing or rolling back trans is left to the
    ''' caller.
    ''' </summary>
    Function UploadToServer(ByVal trans As SqlTransaction) As Boolean

        ' Any runtime error jumps to Err_, which closes an open reader, closes the connection if
        ' it was opened here, shows the error and returns False.
        On Error GoTo Err_
        Dim bBaglantiVardi As Boolean
        Dim bInsert As Boolean
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader

        UploadToServer = False

        ' The method refuses to run unless the local connection is open, even though the
        ' statements below go only to dbConn.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bBaglantiVardi = False
            If Not StartDBConn Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBaglantiVardi = True
        End If
        cmd.Connection = dbConn
        cmd.Transaction = trans
        bInsert = True
        ' Zero means the record has never been given a server key, so it must be inserted; any
        ' other value is treated as an existing server row.
        If odp_RECno = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If
        If bInsert Then
            With cmd
                ' The insert omits odp_RECno so the server assigns it, and stamps both user
                ' columns with glb_User_no and both dates with the server's GETDATE() instead of
                ' the field values.
                .CommandText = "INSERT INTO ODEME_PLANLARI (" _
 & "odp_RECid_DBCno,odp_RECid_RECno,odp_SpecRECno,odp_iptal,odp_fileid,odp_hidden,odp_kilitli, odp_degisti,odp_checksum,odp_create_user,odp_create_date,odp_lastup_user,odp_lastup_date,odp_special1, odp_special2,odp_special3,odp_no,odp_kodu,odp_adi,odp_aratop,odp_masraf, odp_vergi,odp_ortgun" _
 & ") VALUES (" _
 & CStr(odp_RECid_DBCno) _
 & "," & CStr(odp_RECid_RECno) _
 & "," & CStr(odp_SpecRECno) _
 & "," & CStr(odp_iptal) _
 & "," & CStr(odp_fileid) _
 & "," & CStr(odp_hidden) _
 & "," & CStr(odp_kilitli) _
 & "," & CStr(odp_degisti) _
 & "," & CStr(odp_checksum) _
 & "," & CStr(glb_User_no) _
 & ", GETDATE()," _
 & CStr(glb_User_no) _
 & ",GETDATE(),'" _
 & Replace(Trim(odp_special1), "'", " ") _
  & "','" & Replace(Trim(odp_special2), "'", " ") _
  & "','" & Replace(Trim(odp_special3), "'", " ") _
  & "'," & CStr(odp_no) _
  & ",'" & Replace(Trim(odp_kodu), "'", " ") _
  & "','" & Replace(Trim(odp_adi), "'", " ") _
  & "','" & Replace(Trim(odp_aratop), "'", " ") _
  & "', '" & Replace(Trim(odp_masraf), "'", " ") _
  & "','" & Replace(Trim(odp_vergi), "'", " ") _
  & "'," & CStr(odp_ortgun) _
  & " )"
                .ExecuteNonQuery()
                .Dispose()
            End With
            With cmd
                ' Copies the new server key into odp_RECid_RECno for the row just inserted; this
                ' runs before the SELECT, and because the UPDATE inserts nothing, @@IDENTITY still
                ' holds the insert's value when read next.
                .CommandText = "UPDATE ODEME_PLANLARI SET odp_RECid_RECno=odp_RECno WHERE odp_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                .CommandText = "select @@IDENTITY as RECid"
                dr = cmd.ExecuteReader
            End With
            If dr.Read Then
                ' Leaves the server-assigned key in odp_RECno so the caller can store it locally;
                ' a later call then takes the update branch.
                odp_RECno = dr("RECid")
            End If
            dr.Close()
        Else
            With cmd
                ' The update leaves the server's odp_create_date unchanged, stamps odp_lastup_date
                ' with GETDATE(), and takes odp_lastup_user from the field rather than
                ' glb_User_no.
                .CommandText = "UPDATE ODEME_PLANLARI" _
  & " SET odp_RECid_DBCno = " & CStr(odp_RECid_DBCno) _
  & ",odp_RECid_RECno = " & CStr(odp_RECid_RECno) _
  & ",odp_SpecRECno = " & CStr(odp_SpecRECno) _
  & ",odp_iptal = " & CStr(odp_iptal) _
  & ",odp_fileid = " & CStr(odp_fileid) _
  & ",odp_hidden = " & CStr(odp_hidden) _
  & ",odp_kilitli = " & CStr(odp_kilitli) _
  & ",odp_degisti = " & CStr(odp_degisti) _
  & ",odp_checksum = " & CStr(odp_checksum) _
  & ",odp_create_user = " & CStr(odp_create_user) _
  & ",odp_lastup_user = " & CStr(odp_lastup_user) _
  & ",odp_lastup_date = GETDATE(),odp_special1 = '" & Replace(Trim(odp_special1), "'", " ") _
  & "',odp_special2 = '" & Replace(Trim(odp_special2), "'", " ") _
  & "',odp_special3 = '" & Replace(Trim(odp_special3), "'", " ") _
  & "',odp_no = " & CStr(odp_no) _
  & ",odp_kodu = '" & Replace(Trim(odp_kodu), "'", " ") _
  & "',odp_adi = '" & Replace(Trim(odp_adi), "'", " ") _
  & "',odp_aratop = '" & Replace(Trim(odp_aratop), "'", " ") _
  & "',odp_masraf = '" & Replace(Trim(odp_masraf), "'", " ") _
  & "',odp_vergi = '" & Replace(Trim(odp_vergi), "'", " ") _
  & "',odp_ortgun = " & CStr(odp_ortgun) _
  & " WHERE odp_RECno = " & CStr(odp_RECno)
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

        If Not bBaglantiVardi Then StopDBConn()

        Return True

' Reached only on error, because the success path returns before this label.
Err_:
        UploadToServer = False
        If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If Not bBaglantiVardi Then StopDBConn()
        MsgBox("Hata:" & Err().Number & "-" & Err().Description)

    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes: by default it empties the
    ''' local table and reloads everything; with bKaldigiYerdenDevanEt it keeps local rows and
    ''' fetches only higher keys; with bOnlyModified it fetches rows changed since the newest local
    ''' odp_lastup_date and inserts or updates each one.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        Dim bBaglantiVardi As Boolean
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        Dim cmd_local As New SqlCeCommand
        Dim cmd_local2 As New SqlCeCommand
        Dim dr_local As SqlCeDataReader

        Dim bYeniKayit As Boolean

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bBaglantiVardi = False
            If Not StartDBConn Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBaglantiVardi = True
        End If
        If Not bOnlyModified Then
            cmd_local.Connection = dbConnCE
            If Not bKaldigiYerdenDevanEt Then
                ' Full reload: every local row is removed first, so rows fetched below can be
                ' inserted without a lookup.
                cmd_local.CommandText = "DELETE FROM ODEME_PLANLARI"
                cmd_local.ExecuteNonQuery()
            Else
                cmd_local.CommandText = "SELECT MAX(odp_RECno) as MAX_RECno FROM ODEME_PLANLARI WHERE 1=1 "
                dr_local = cmd_local.ExecuteReader
                If dr_local.Read Then
                    ' Resume mode, e.g. a local maximum of 120 adds "AND odp_RECno > 120" so
                    ' server rows from 121 up are fetched; an empty table gives MAX NULL, which
                    ' IfDBNull turns into 0, so every row is fetched.
                    sFilter = sFilter & "AND odp_RECno > " & IfDBNull(dr_local("MAX_RECno"), 0)
                End If
                dr_local.Close()
                dr_local.Dispose()
            End If
            cmd_local.Dispose()
        Else
            cmd_local2.Connection = dbConnCE
            ' sFilter is also applied to this local query, so any condition a caller puts in it
            ' must be valid for the local table as well as the server.
            cmd_local2.CommandText = "SELECT MAX(odp_lastup_date) as MAX_EditDate FROM ODEME_PLANLARI WHERE 1=1 " & sFilter
            dr_local = cmd_local2.ExecuteReader
            If dr_local.Read Then
                If Not IsDBNull(dr_local("MAX_EditDate")) Then
                    ' Uses >= so server rows stamped with exactly the newest local date are
                    ' fetched again and updated rather than missed; an empty local table adds no
                    ' date condition and all rows are fetched.
                    sFilter = sFilter & " AND odp_lastup_date>=" & SQLDateTime(dr_local("MAX_EditDate")) & " "
                End If
            End If
            dr_local.Close()
            dr_local.Dispose()
            cmd_local2.Dispose()
        End If

        With cmd
            .Connection = dbConn
            ' The count fills glb_ProsesMaxRecord, and glb_ProsesActiveRecord is incremented per
            ' row below, so the two together give the progress of the loop.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM ODEME_PLANLARI WHERE 1=1 " & sFilter
            dr = .ExecuteReader
        End With
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dr.Read Then
            glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
        End If
        dr.Close()

        With cmd
            .CommandText = "SELECT " _
& "odp_RECno, odp_RECid_DBCno,odp_RECid_RECno,odp_SpecRECno,odp_iptal,odp_fileid,odp_hidden,odp_kilitli, odp_degisti,odp_checksum,odp_create_user,odp_create_date,odp_lastup_user,odp_lastup_date,odp_special1, odp_special2,odp_special3,odp_no,odp_kodu,odp_adi,odp_aratop,odp_masraf, odp_vergi,odp_ortgun" _
& " FROM ODEME_PLANLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            ' Modified rows come in date order and the rest in key order.
            If bOnlyModified Then
                .CommandText &= "  ORDER BY odp_lastup_date,odp_RECno "
            Else
                .CommandText &= " ORDER BY odp_RECno "
            End If
            dr = .ExecuteReader
        End With
        While dr.Read
            glb_ProsesActiveRecord += 1
            odp_RECno = IfDBNull(dr("odp_RECno"), 0)
            odp_RECid_DBCno = IfDBNull(dr("odp_RECid_DBCno"), 0)
            odp_RECid_RECno = IfDBNull(dr("odp_RECid_RECno"), 0)
            odp_SpecRECno = IfDBNull(dr("odp_SpecRECno"), 0)
            odp_iptal = IfDBNull(dr("odp_iptal"), 0)
            odp_fileid = IfDBNull(dr("odp_fileid"), 0)
            odp_hidden = IfDBNull(dr("odp_hidden"), 0)
            odp_kilitli = IfDBNull(dr("odp_kilitli"), 0)
            odp_degisti = IfDBNull(dr("odp_degisti"), 0)
            odp_checksum = IfDBNull(dr("odp_checksum"), 0)
            odp_create_user = IfDBNull(dr("odp_create_user"), 0)
            odp_create_date = IfDBNull(dr("odp_create_date"), DateSerial(1900, 1, 1))
            odp_lastup_user = IfDBNull(dr("odp_lastup_user"), 0)
            odp_lastup_date = IfDBNull(dr("odp_lastup_date"), DateSerial(1900, 1, 1))
            ' Quotes are already replaced while reading, before the local writers replace them
            ' again.
            odp_special1 = Replace(IfDBNull(dr("odp_special1"), ""), "'", " ")
            odp_special2 = Replace(IfDBNull(dr("odp_special2"), ""), "'", " ")
            odp_special3 = Replace(IfDBNull(dr("odp_special3"), ""), "'", " ")
            odp_no = IfDBNull(dr("odp_no"), 0)
            odp_kodu = Replace(IfDBNull(dr("odp_kodu"), ""), "'", " ")
            odp_adi = Replace(IfDBNull(dr("odp_adi"), ""), "'", " ")
            odp_aratop = Replace(IfDBNull(dr("odp_aratop"), ""), "'", " ")
            odp_masraf = Replace(IfDBNull(dr("odp_masraf"), ""), "'", " ")
            odp_vergi = Replace(IfDBNull(dr("odp_vergi"), ""), "'", " ")
            odp_ortgun = IfDBNull(dr("odp_ortgun"), 0)
            ' An empty sFilter only happens in full-reload mode, where the table was just emptied,
            ' so each row is inserted directly; with any filter each row is looked up by odp_RECno
            ' and inserted or updated. Server rows carry non-zero keys, so Insert_Local keeps
            ' them, and bTransfer is never read from the server, so every row written here gets
            ' the instance's current bTransfer.
            If sFilter = "" Then
                Insert_Local()
            Else
                bYeniKayit = True
                cmd_local = New SqlCeCommand
                cmd_local.Connection = dbConnCE
                cmd_local.CommandText = "SELECT odp_RECno FROM ODEME_PLANLARI WHERE odp_RECno=" & CStr(odp_RECno)
                dr_local = cmd_local.ExecuteReader
                If dr_local.Read Then
                    bYeniKayit = False
                End If
                dr_local.Close()
                dr_local.Dispose()
                cmd_local.Dispose()
                If bYeniKayit Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If
            ' DoEvents keeps the UI responsive and lets it set glb_ProsesCanceled; after a cancel
            ' the loop stops, rows already written stay, and the method still returns True.
            Application.DoEvents()
            If glb_ProsesCanceled Then
                Exit While
            End If
        End While
        dr.Close()

        Download_All_FromServer = True

        If Not bBaglantiVardi Then StopDBConn()

    End Function

    ''' <summary>
    ''' Drops the local table only if INFORMATION_SCHEMA lists it, so a missing table or a closed
    ''' local connection makes this do nothing.
    ''' </summary>
    Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim dropCmd As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim tableCreated As Boolean
        tableCreated = False
        With dropCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ODEME_PLANLARI'"
            dr = .ExecuteReader
        End With
        If dr.Read Then tableCreated = True
        dr.Close()
        dr.Dispose()
        dropCmd.Dispose()
        If Not tableCreated Then Exit Sub
        dropCmd = New SqlCeCommand
        With dropCmd
            .Connection = dbConnCE
            .CommandText = "DROP TABLE ODEME_PLANLARI"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Unless bNoControl is True, makes sure the local table exists, creating it when
    ''' INFORMATION_SCHEMA has no entry; with a closed local connection it does nothing, and passing
    ''' True skips all database access.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)

        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader

        Dim tableCreated As Boolean
        tableCreated = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ODEME_PLANLARI'"
            dr = .ExecuteReader
        End With
        If dr.Read Then tableCreated = True
        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        If Not tableCreated Then
            CreateTable_Local()
        End If

    End Sub

    ''' <summary>
    ''' Builds the same insert or update as UploadToServer as SQL text instead of running it; every
    ''' statement ends with vbCrLf, so texts for several records can be joined, and the fields,
    ''' including odp_RECno, are not changed.
    ''' </summary>
    Function UploadToServerQuery() As String

        On Error GoTo Err_
        UploadToServerQuery = ""

        If odp_RECno = 0 Then
            UploadToServerQuery = "INSERT INTO ODEME_PLANLARI (" _
 & "odp_RECid_DBCno,odp_RECid_RECno,odp_SpecRECno,odp_iptal,odp_fileid,odp_hidden,odp_kilitli, odp_degisti,odp_checksum,odp_create_user,odp_create_date,odp_lastup_user,odp_lastup_date,odp_special1, odp_special2,odp_special3,odp_no,odp_kodu,odp_adi,odp_aratop,odp_masraf, odp_vergi,odp_ortgun" _
 & ") VALUES (" _
 & CStr(odp_RECid_DBCno) _
 & "," & CStr(odp_RECid_RECno) _
 & "," & CStr(odp_SpecRECno) _
 & "," & CStr(odp_iptal) _
 & "," & CStr(odp_fileid) _
 & "," & CStr(odp_hidden) _
 & "," & CStr(odp_kilitli) _
 & "," & CStr(odp_degisti) _
 & "," & CStr(odp_checksum) _
 & "," & CStr(glb_User_no) _
 & ", GETDATE()," _
 & CStr(glb_User_no) _
 & ",GETDATE(),'" _
 & Replace(Trim(odp_special1), "'", " ") _
  & "','" & Replace(Trim(odp_special2), "'", " ") _
  & "','" & Replace(Trim(odp_special3), "'", " ") _
  & "'," & CStr(odp_no) _
  & ",'" & Replace(Trim(odp_kodu), "'", " ") _
  & "','" & Replace(Trim(odp_adi), "'", " ") _
  & "','" & Replace(Trim(odp_aratop), "'", " ") _
  & "', '" & Replace(Trim(odp_masraf), "'", " ") _
  & "','" & Replace(Trim(odp_vergi), "'", " ") _
  & "'," & CStr(odp_ortgun) _
  & " )" & vbCrLf
            ' Same step as in UploadToServer: the new key is copied into odp_RECid_RECno before
            ' @@IDENTITY is read into the variable.
            UploadToServerQuery = UploadToServerQuery & "UPDATE ODEME_PLANLARI SET odp_RECid_RECno=odp_RECno WHERE odp_RECno=@@IDENTITY" & vbCrLf
            ' The text assigns @odp_RECno, so whoever runs it must declare that variable in the
            ' same batch to read back the new key.
            UploadToServerQuery = UploadToServerQuery & "SELECT @odp_RECno=@@IDENTITY" & vbCrLf
        Else
            UploadToServerQuery = "UPDATE ODEME_PLANLARI" _
  & " SET odp_RECid_DBCno = " & CStr(odp_RECid_DBCno) _
  & ",odp_RECid_RECno = " & CStr(odp_RECid_RECno) _
  & ",odp_SpecRECno = " & CStr(odp_SpecRECno) _
  & ",odp_iptal = " & CStr(odp_iptal) _
  & ",odp_fileid = " & CStr(odp_fileid) _
  & ",odp_hidden = " & CStr(odp_hidden) _
  & ",odp_kilitli = " & CStr(odp_kilitli) _
  & ",odp_degisti = " & CStr(odp_degisti) _
  & ",odp_checksum = " & CStr(odp_checksum) _
  & ",odp_create_user = " & CStr(odp_create_user) _
  & ",odp_lastup_user = " & CStr(odp_lastup_user) _
  & ",odp_lastup_date = GETDATE(),odp_special1 = '" & Replace(Trim(odp_special1), "'", " ") _
  & "',odp_special2 = '" & Replace(Trim(odp_special2), "'", " ") _
  & "',odp_special3 = '" & Replace(Trim(odp_special3), "'", " ") _
  & "',odp_no = " & CStr(odp_no) _
  & ",odp_kodu = '" & Replace(Trim(odp_kodu), "'", " ") _
  & "',odp_adi = '" & Replace(Trim(odp_adi), "'", " ") _
  & "',odp_aratop = '" & Replace(Trim(odp_aratop), "'", " ") _
  & "',odp_masraf = '" & Replace(Trim(odp_masraf), "'", " ") _
  & "',odp_vergi = '" & Replace(Trim(odp_vergi), "'", " ") _
  & "',odp_ortgun = " & CStr(odp_ortgun) _
  & " WHERE odp_RECno = " & CStr(odp_RECno)
            ' The update branch also sets @odp_RECno, to the existing key, so the caller reads the
            ' key the same way after either branch.
            UploadToServerQuery = UploadToServerQuery & vbCrLf & "SELECT @odp_RECno=" & CStr(odp_RECno) & vbCrLf
        End If

        Exit Function
Err_:
        MsgBox("Hata:" & Err().Number & "-" & Err().Description)

    End Function

End Class
