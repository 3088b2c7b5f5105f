Option Strict Off
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds one row of MASRAF_HESAPLARI in public fields and moves it between the local SQL Server CE
''' database (dbConnCE) and the server (dbConn). Every method works on the current field values.
''' Callers set the fields and then call a write method; the read methods overwrite the fields.
''' </summary>
Public Class clsMASRAF_HESAPLARI
	'local variable(s) to hold property value(s)
	Public his_RECno As Long = 0
	Public his_RECid_DBCno As Integer = 0
	''' <summary>
	''' On a server insert this is set equal to the new row's his_RECno by a follow-up UPDATE, so a
	''' freshly uploaded row points at its own number whatever value was sent.
	''' </summary>
	Public his_RECid_RECno As Long = 0
	Public his_Spec_Rec_no As Long = 0
	Public his_iptal As Long = 0
	Public his_fileid As Integer = 0
	Public his_hidden As Long = 0
	Public his_kilitli As Long = 0
	Public his_degisti As Long = 0
	Public his_checksum As Long = 0
	Public his_create_user As Integer = 0
	''' <summary>
	''' 1900-01-01 serves as the "no date" value: new objects start with it, and every Select and
	''' the download put it back when the column is NULL.
	''' </summary>
	Public his_create_date As Date = DateSerial(1900, 1, 1)
	Public his_lastup_user As Integer = 0
	Public his_lastup_date As Date = DateSerial(1900, 1, 1)
	Public his_special1 As String = ""
	Public his_special2 As String = ""
	Public his_special3 As String = ""
	Public his_kod As String = ""
	Public his_isim As String = ""
	Public his_muhkod As String = ""
	Public his_mal_yan_muhkod As String = ""
	Public his_gel_tablo_muhkod As String = ""
	''' <summary>
	''' Byte holds only 0 to 255 while the column is INT, so a value read back is converted into
	''' that range.
	''' </summary>
	Public his_dovcinsi As Byte = 0
	''' <summary>
	''' Exists only in the local table; none of the server queries in this class send or read it.
	''' </summary>
	Public bTransfer As Long
    ''' <summary>
    ''' SQL text appended after "WHERE 1=1 " in Download_All_FromServer, so each condition in it
    ''' must start with AND. That method only ever appends to it, so a second download on the same
    ''' instance also keeps the earlier conditions.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Builds the local table. MID is the identity key, while his_RECno, the value every other
    ''' method matches on, is a plain INT with no uniqueness constraint; duplicates are kept out
    ''' only by Insert_Local's numbering and the existence check in the download. New calls it only
    ''' when INFORMATION_SCHEMA shows the table missing, because CREATE TABLE on an existing table
    ''' throws.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim SqlCmd As New SqlCeCommand
        With SqlCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE MASRAF_HESAPLARI" & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",his_RECno INT DEFAULT 0  " & _
            ",his_RECid_DBCno INT DEFAULT 0 " & _
            ",his_RECid_RECno INT DEFAULT 0 " & _
            ",his_Spec_Rec_no INT DEFAULT 0 " & _
            ",his_iptal INT DEFAULT 0 " & _
            ",his_fileid INT DEFAULT 0 " & _
            ",his_hidden INT DEFAULT 0 " & _
            ",his_kilitli INT DEFAULT 0  " & _
            ",his_degisti INT DEFAULT 0 " & _
            ",his_checksum INT DEFAULT 0 " & _
            ",his_create_user INT DEFAULT 0 " & _
            ",his_create_date DATETIME DEFAULT 0 " & _
            ",his_lastup_user INT DEFAULT 0 " & _
            ",his_lastup_date DATETIME DEFAULT 0 " & _
            ",his_special1 nVARCHAR(4)  DEFAULT '' " & _
            ",his_special2 nVARCHAR(4)  DEFAULT ''" & _
            ",his_special3 nVARCHAR(4)  DEFAULT ''" & _
            ",his_kod nVARCHAR(25)  DEFAULT ''" & _
            ",his_isim nVARCHAR(40)  DEFAULT ''" & _
            ",his_muhkod nVARCHAR(40)  DEFAULT ''" & _
            ",his_mal_yan_muhkod nVARCHAR(40)  DEFAULT ''" & _
            ",his_gel_tablo_muhkod nVARCHAR(40)  DEFAULT '' " & _
            ",his_dovcinsi INT DEFAULT 0 " & _
            ",bTransfer INT DEFAULT 0" & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the fields as a new local row. When his_RECno is 0 it takes the next number after the
    ''' local maximum, e.g. a highest his_RECno of 41 gives 42. A nonzero his_RECno, as set by the
    ''' download, is stored unchanged.
    ''' </summary>
    Public Function Insert_Local()

        Dim SqlCmd As New SqlCeCommand
        Dim SqlCmd2 As New SqlCeCommand
        Dim Rs As SqlCeDataReader

        If his_RECno = 0 Then
            With SqlCmd2
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(his_RECno) as MAXID FROM MASRAF_HESAPLARI WHERE 1=1 "
                Rs = .ExecuteReader
                If Rs.Read Then
                    If VB.Information.IsDBNull(Rs.Item("MAXID")) = False Then
                        ' On an empty table MAX returns one row holding NULL, so this check leaves
                        ' his_RECno at 0 and the increment below makes it 1.
                        his_RECno = Rs.Item("MAXID")
                    End If
                End If
                Rs.Close()
                Rs.Dispose()
                .Dispose()
            End With

            his_RECno = his_RECno + 1

        End If

        With SqlCmd
            .Connection = dbConnCE
            ' Text values are trimmed and each single quote becomes a space so it cannot close the
            ' SQL string literal, e.g. "O'NEIL" is stored as "O NEIL". Dates are rendered by
            ' modMain.SQLDateTime rather than CStr.
            .CommandText = "INSERT INTO MASRAF_HESAPLARI (his_RECno," & _
                " his_RECid_DBCno" & _
                ",his_RECid_RECno" & _
                ",his_Spec_Rec_no" & _
                ",his_iptal" & _
                ",his_fileid" & _
                ",his_hidden" & _
                ",his_kilitli" & _
                ", his_degisti" & _
                ",his_checksum" & _
                ",his_create_user" & _
                ",his_create_date" & _
                ",his_lastup_user" & _
                ",his_lastup_date" & _
                ",his_special1" & _
                ", his_special2" & _
                ",his_special3" & _
                ",his_kod" & _
                ",his_isim" & _
                ",his_muhkod" & _
                ",his_mal_yan_muhkod" & _
                ",his_gel_tablo_muhkod" & _
                ", his_dovcinsi" & _
                ",bTransfer" & _
                ") VALUES (" & _
                 CStr(his_RECno) & ", " & _
                    CStr(his_RECid_DBCno) & "," & _
   CStr(his_RECid_RECno) & "," & _
    CStr(his_Spec_Rec_no) & "," & _
       CStr(his_iptal) & "," & _
      CStr(his_fileid) & "," & _
      CStr(his_hidden) & "," & _
      CStr(his_kilitli) & ", " & _
       CStr(his_degisti) & "," & _
       CStr(his_checksum) & "," & _
   CStr(his_create_user) & "," & _
   modMain.SQLDateTime(his_create_date) & "," & _
    CStr(his_lastup_user) & "," & _
    modMain.SQLDateTime(his_lastup_date) & ",'" & _
    Replace(Trim(his_special1), "'", " ") & "', '" & _
   Replace(Trim(his_special2), "'", " ") & "','" & _
 Replace(Trim(his_special3), "'", " ") & "','" & _
   Replace(Trim(his_kod), "'", " ") & "','" & _
   Replace(Trim(his_isim), "'", " ") & "','" & _
   Replace(Trim(his_muhkod), "'", " ") & "','" & _
  Replace(Trim(his_mal_yan_muhkod), "'", " ") & "','" & _
     Replace(Trim(his_gel_tablo_muhkod), "'", " ") & "', " & _
            CStr(his_dovcinsi) & "," & _
            CStr(bTransfer) & _
                    ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of all local rows whose his_RECno matches the field, including
    ''' setting his_RECno to its own value. When no row matches, nothing changes and no error is
    ''' raised, which is why the download checks for the row first and inserts instead.
    ''' </summary>
    Public Function Update_Local()

        Dim SqlCmd As New SqlCeCommand
        With SqlCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE MASRAF_HESAPLARI SET his_RECno = " & CStr(his_RECno) & _
           ",his_RECid_DBCno = " & CStr(his_RECid_DBCno) & _
           ",his_RECid_RECno = " & CStr(his_RECid_RECno) & _
           ",his_Spec_Rec_no = " & CStr(his_Spec_Rec_no) & _
           ",his_iptal = " & CStr(his_iptal) & _
           ",his_fileid = " & CStr(his_fileid) & _
           ",his_hidden = " & CStr(his_hidden) & _
           ",his_kilitli = " & CStr(his_kilitli) & _
           ",his_degisti = " & CStr(his_degisti) & _
           ",his_checksum = " & CStr(his_checksum) & _
           ",his_create_user = " & CStr(his_create_user) & _
           ",his_create_date = " & modMain.SQLDateTime(his_create_date) & _
           ",his_lastup_user = " & CStr(his_lastup_user) & _
           ",his_lastup_date = " & modMain.SQLDateTime(his_lastup_date) & _
           ",his_special1 = '" & Replace(Trim(his_special1), "'", " ") & _
           "',his_special2 = '" & Replace(Trim(his_special2), "'", " ") & _
           "',his_special3 = '" & Replace(Trim(his_special3), "'", " ") & _
           "',his_kod = '" & Replace(Trim(his_kod), "'", " ") & _
           "',his_isim = '" & Replace(Trim(his_isim), "'", " ") & _
           "',his_muhkod = '" & Replace(Trim(his_muhkod), "'", " ") & _
           "',his_mal_yan_muhkod = '" & Replace(Trim(his_mal_yan_muhkod), "'", " ") & _
           "',his_gel_tablo_muhkod = '" & Replace(Trim(his_gel_tablo_muhkod), "'", " ") & _
           "',his_dovcinsi = " & CStr(his_dovcinsi) & _
            " ,bTransfer = " & CStr(bTransfer) & _
           " WHERE his_RECno = " & CStr(his_RECno) & ""
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Removes every local row carrying the current his_RECno; with his_RECno 0 it removes only
    ''' rows stored with 0.
    ''' </summary>
    Public Sub Delete_Local()
        Dim SqlCmd As New SqlCeCommand
        With SqlCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM MASRAF_HESAPLARI WHERE his_RECno = " & CStr(his_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row with the current his_RECno into the fields. Returns False only when the
    ''' local connection is closed. It returns True whether or not a row was found; when none is
    ''' found, all fields keep their earlier values, so True does not prove the record exists.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim SqlCmd As New SqlCeCommand
        Dim Rs As SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
        Else

            With SqlCmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM MASRAF_HESAPLARI WHERE his_RECno = " & CStr(his_RECno)
                Rs = .ExecuteReader
                If Rs.Read Then
                    his_RECno = IfDBNull(Rs.Item("his_RECno"), 0)
                    his_RECid_DBCno = IfDBNull(Rs.Item("his_RECid_DBCno"), 0)
                    his_RECid_RECno = IfDBNull(Rs.Item("his_RECid_RECno"), 0)
                    his_Spec_Rec_no = IfDBNull(Rs.Item("his_Spec_Rec_no"), 0)
                    his_iptal = IfDBNull(Rs.Item("his_iptal"), 0)
                    his_fileid = IfDBNull(Rs.Item("his_fileid"), 0)
                    his_hidden = IfDBNull(Rs.Item("his_hidden"), 0)
                    his_kilitli = IfDBNull(Rs.Item("his_kilitli"), 0)
                    his_degisti = IfDBNull(Rs.Item("his_degisti"), 0)
                    his_checksum = IfDBNull(Rs.Item("his_checksum"), 0)
                    his_create_user = IfDBNull(Rs.Item("his_create_user"), 0)
                    his_create_date = IfDBNull(Rs.Item("his_create_date"), DateSerial(1900, 1, 1))
                    his_lastup_user = IfDBNull(Rs.Item("his_lastup_user"), 0)
                    his_lastup_date = IfDBNull(Rs.Item("his_lastup_date"), DateSerial(1900, 1, 1))
                    his_special1 = IfDBNull(Rs.Item("his_special1"), "")
                    his_special2 = IfDBNull(Rs.Item("his_special2"), "")
                    his_special3 = IfDBNull(Rs.Item("his_special3"), "")
                    his_kod = IfDBNull(Rs.Item("his_kod"), "")
                    his_isim = IfDBNull(Rs.Item("his_isim"), "")
                    his_muhkod = IfDBNull(Rs.Item("his_muhkod"), "")
                    his_mal_yan_muhkod = IfDBNull(Rs.Item("his_mal_yan_muhkod"), "")
                    his_gel_tablo_muhkod = IfDBNull(Rs.Item("his_gel_tablo_muhkod"), "")
                    his_dovcinsi = IfDBNull(Rs.Item("his_dovcinsi"), 0)
                    bTransfer = (Rs.Item("bTransfer"))

                End If
                Rs.Close()
                Rs.Dispose()
                .Dispose()
                Select_Local = True
            End With
        End If
    End Function

    ''' <summary>
    ''' Loads the server row with the current his_RECno into the fields, opening the server
    ''' connection if it is closed. Returns False after a message when the connection cannot be
    ''' made, otherwise True. As in Select_Local, a missing row leaves the fields unchanged.
    ''' bTransfer is not selected and keeps its value.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim SqlCmd As New SqlCommand
        Dim Rs As SqlDataReader
        Select_Online = False
        Dim bConnected As Boolean
        ' bConnected True means the connection was open before this call, so the caller still owns
        ' it and it is left open at the end; False means this call opened it and must close it.
        If dbConn.State <> ConnectionState.Open Then
            bConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If

        With SqlCmd
            .Connection = dbConn
            .CommandText = "SELECT his_RECno," & _
                " his_RECid_DBCno" & _
                ",his_RECid_RECno" & _
                ",his_Spec_Rec_no" & _
                ",his_iptal" & _
                ",his_fileid" & _
                ",his_hidden" & _
                ",his_kilitli" & _
                ", his_degisti" & _
                ",his_checksum" & _
                ",his_create_user" & _
                ",his_create_date" & _
                ",his_lastup_user" & _
                ",his_lastup_date" & _
                ",his_special1" & _
                ", his_special2" & _
                ",his_special3" & _
                ",his_kod" & _
                ",his_isim" & _
                ",his_muhkod" & _
                ",his_mal_yan_muhkod" & _
                ",his_gel_tablo_muhkod" & _
                ", his_dovcinsi" & _
                " FROM MASRAF_HESAPLARI WHERE his_RECno = " & CStr(his_RECno)
            Rs = .ExecuteReader
            If Rs.Read Then
                his_RECno = IfDBNull(Rs.Item("his_RECno"), 0)
                his_RECid_DBCno = IfDBNull(Rs.Item("his_RECid_DBCno"), 0)
                his_RECid_RECno = IfDBNull(Rs.Item("his_RECid_RECno"), 0)
                his_Spec_Rec_no = IfDBNull(Rs.Item("his_Spec_Rec_no"), 0)
                his_iptal = IfDBNull(Rs.Item("his_iptal"), 0)
                his_fileid = IfDBNull(Rs.Item("his_fileid"), 0)
                his_hidden = IfDBNull(Rs.Item("his_hidden"), 0)
                his_kilitli = IfDBNull(Rs.Item("his_kilitli"), 0)
                his_degisti = IfDBNull(Rs.Item("his_degisti"), 0)
                his_checksum = IfDBNull(Rs.Item("his_checksum"), 0)
                his_create_user = IfDBNull(Rs.Item("his_create_user"), 0)
                his_create_date = IfDBNull(Rs.Item("his_create_date"), DateSerial(1900, 1, 1))
                his_lastup_user = IfDBNull(Rs.Item("his_lastup_user"), 0)
                his_lastup_date = IfDBNull(Rs.Item("his_lastup_date"), DateSerial(1900, 1, 1))
                his_special1 = IfDBNull(Rs.Item("his_special1"), "")
                his_special2 = IfDBNull(Rs.Item("his_special2"), "")
                his_special3 = IfDBNull(Rs.Item("his_special3"), "")
                his_kod = IfDBNull(Rs.Item("his_kod"), "")
                his_isim = IfDBNull(Rs.Item("his_isim"), "")
                his_muhkod = IfDBNull(Rs.Item("his_muhkod"), "")
                his_mal_yan_muhkod = IfDBNull(Rs.Item("his_mal_yan_muhkod"), "")
                his_gel_tablo_muhkod = IfDBNull(Rs.Item("his_gel_tablo_muhkod"), "")
                his_dovcinsi = IfDBNull(Rs.Item("his_dovcinsi"), 0)

            End If
            Rs.Close()
            Select_Online = True

        End With
        ' The connection is closed only if this call opened it, so a caller's open connection
        ' survives.
        If bConnected = False Then StopDBConn()
    End Function

    ''' <summary>
    ''' Saves the fields to the server inside the caller's transaction; commit or rollback is left
    ''' to the caller. A his_RECno of 0 marks a new record, which is inserted; any other value
    ''' updates the server row with that number. Returns True on success, and False after a message
    ''' if either connection is unavailable or any statement fails.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo ErrorHandler
        Dim bConnected As Boolean
        Dim SqlCmd As New SqlCommand
        Dim dr As SqlDataReader
        UploadToServer = False

        ' The local connection is a precondition even though this method only sends commands to
        ' the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If

        SqlCmd.Connection = dbConn
        SqlCmd.Transaction = trans
        Dim bInsertRecord As Boolean = True

        If his_RECno = 0 Then
            bInsertRecord = True
        Else
            bInsertRecord = False
        End If


        If bInsertRecord Then
            With SqlCmd

                ' his_RECno is left out so the server supplies it. The creator and last editor are
                ' both set to glb_User_no and both dates to the server's GETDATE(), so the
                ' his_create_user, his_create_date, his_lastup_user and his_lastup_date fields are
                ' ignored for new rows.
                .CommandText = "INSERT INTO MASRAF_HESAPLARI (" & _
                        " his_RECid_DBCno" & _
                        ",his_RECid_RECno" & _
                        ",his_Spec_Rec_no" & _
                        ",his_iptal" & _
                        ",his_fileid" & _
                        ",his_hidden" & _
                        ",his_kilitli" & _
                        ", his_degisti" & _
                        ",his_checksum" & _
                        ",his_create_user" & _
                        ",his_create_date" & _
                        ",his_lastup_user" & _
                        ",his_lastup_date" & _
                        ",his_special1" & _
                        ", his_special2" & _
                        ",his_special3" & _
                        ",his_kod" & _
                        ",his_isim" & _
                        ",his_muhkod" & _
                        ",his_mal_yan_muhkod" & _
                        ",his_gel_tablo_muhkod" & _
                        ", his_dovcinsi" & _
                        ") VALUES (" & _
                            CStr(his_RECid_DBCno) & "," & _
			CStr(his_RECid_RECno) & "," & _
			CStr(his_Spec_Rec_no) & "," & _
			CStr(his_iptal) & "," & _
			CStr(his_fileid) & "," & _
			CStr(his_hidden) & "," & _
			CStr(his_kilitli) & ", " & _
			CStr(his_degisti) & "," & _
			CStr(his_checksum) & "," & _
			CStr(glb_User_no) & ", GETDATE()," & _
           CStr(glb_User_no) & ",GETDATE(),'" & _
            Replace(Trim(his_special1), "'", " ") & "','" & _
            Replace(Trim(his_special2), "'", " ") & "','" & _
           Replace(Trim(his_special3), "'", " ") & "','" & _
            Replace(Trim(his_kod), "'", " ") & "','" & _
           Replace(Trim(his_isim), "'", " ") & "','" & _
            Replace(Trim(his_muhkod), "'", " ") & "','" & _
           Replace(Trim(his_mal_yan_muhkod), "'", " ") & "', '" & _
           Replace(Trim(his_gel_tablo_muhkod), "'", " ") & "'," & _
            CStr(his_dovcinsi) & " )"
                .ExecuteNonQuery()

                ' @@IDENTITY is taken as the new row's his_RECno, so this makes his_RECid_RECno
                ' equal to the row's own number, e.g. a row numbered 1500 gets his_RECid_RECno
                ' 1500.
                .CommandText = "UPDATE MASRAF_HESAPLARI SET his_RECid_RECno=his_RECno WHERE his_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                ' The UPDATE above inserts no row, so @@IDENTITY still gives the value from the
                ' INSERT. That value is copied back into his_RECno so the caller holds the server
                ' number after the upload.
                .CommandText = "select @@IDENTITY as RECid"
                dr = .ExecuteReader

                If dr.Read Then
                    his_RECno = dr.Item("RECid")
                End If
                dr.Close()
            End With
        Else

            With SqlCmd

                ' Unlike the insert, this keeps the stored his_create_date and takes
                ' his_create_user and his_lastup_user from the fields. It stamps his_lastup_date
                ' with the server time, which is what the modified-only download later compares
                ' against.
                .CommandText = "UPDATE MASRAF_HESAPLARI SET his_RECid_DBCno = " & CStr(his_RECid_DBCno) & _
                 ",his_RECid_RECno = " & CStr(his_RECid_RECno) & _
                ",his_Spec_Rec_no = " & CStr(his_Spec_Rec_no) & _
                ",his_iptal = " & CStr(his_iptal) & _
                ",his_fileid = " & CStr(his_fileid) & _
                ",his_hidden = " & CStr(his_hidden) & _
                ",his_kilitli = " & CStr(his_kilitli) & _
                ",his_degisti = " & CStr(his_degisti) & _
                ",his_checksum = " & CStr(his_checksum) & _
                ",his_create_user = " & CStr(his_create_user) & _
                ",his_lastup_user = " & CStr(his_lastup_user) & _
                ",his_lastup_date = GETDATE(),his_special1 = '" & Replace(Trim(his_special1), "'", " ") & _
                "',his_special2 = '" & Replace(Trim(his_special2), "'", " ") & _
                "',his_special3 = '" & Replace(Trim(his_special3), "'", " ") & _
                "',his_kod = '" & Replace(Trim(his_kod), "'", " ") & _
                "',his_isim = '" & Replace(Trim(his_isim), "'", " ") & _
                "',his_muhkod = '" & Replace(Trim(his_muhkod), "'", " ") & _
                "',his_mal_yan_muhkod = '" & Replace(Trim(his_mal_yan_muhkod), "'", " ") & _
                "',his_gel_tablo_muhkod = '" & Replace(Trim(his_gel_tablo_muhkod), "'", " ") & _
                "',his_dovcinsi = " & CStr(his_dovcinsi) & _
                " WHERE his_RECno = " & CStr(his_RECno) & ""
                .ExecuteNonQuery()
            End With
        End If
        ' The server connection is closed before returning only when this call opened it.
        If bConnected = False Then StopDBConn()
        ' Return leaves before the ErrorHandler label; without it, control would fall into the
        ' handler and report failure after a successful save.
        Return True

' Reached only through On Error. It closes a reader left open, closes the server connection if
' this call opened it, and shows the error number and text.
ErrorHandler:
        UploadToServer = False
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If bConnected = False Then StopDBConn()
        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Copies server rows into the local table and reports progress through glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord. By default the local table is emptied and refilled. With
    ''' bKaldigiYerdenDevanEt it continues after the highest local his_RECno. With bOnlyModified it
    ''' fetches rows edited at or after the latest local his_lastup_date and inserts or updates each
    ''' one. Returns True when the loop ends, including after a cancel; errors in the server part
    ''' are rethrown after cleanup.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        Dim bReturn As Boolean
        Dim bConnected As Boolean
        Dim SqlCmd As New SqlCommand
        Dim SqlCmdCE As New SqlCeCommand
        Dim SqlCmdCE2 As New SqlCeCommand
        Dim dr As SqlDataReader
        Dim Rs As SqlCeDataReader

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If

        If bOnlyModified = False Then
            With SqlCmdCE
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' A full download starts from an empty table so the loop below can insert each
                    ' row without checking whether it exists.
                    .CommandText = "DELETE FROM MASRAF_HESAPLARI"
                    .ExecuteNonQuery()
                Else


                    ' In resume mode a local maximum of 120 adds "AND his_RECno > 120", so only
                    ' rows 121 and up are fetched. An empty local table gives NULL, which is
                    ' turned into 0, so every row with a positive number is fetched.
                    .CommandText = "SELECT MAX(his_RECno) as MAX_RECno FROM MASRAF_HESAPLARI WHERE 1=1 "
                    Rs = .ExecuteReader
                    If Rs.Read Then
                        sFilter = sFilter & "AND his_RECno > " & IfDBNull(Rs.Item("MAX_RECno"), 0)
                    End If
                    Rs.Close()
                    Rs.Dispose()



                End If
                .Dispose()
            End With
        Else
            With SqlCmdCE
                .Connection = dbConnCE
                ' The local maximum is taken under the current sFilter. Using >= rather than >
                ' fetches again the rows edited at exactly the latest stored time; those already
                ' exist locally and are updated, not duplicated. When the local table is empty,
                ' MAX is NULL and no date condition is added.
                .CommandText = "SELECT MAX(his_lastup_date) as MAX_EditDate FROM MASRAF_HESAPLARI WHERE 1=1 " & sFilter
                Rs = .ExecuteReader
                If Rs.Read Then
                    If VB.Information.IsDBNull(Rs.Item("MAX_EditDate")) = False Then
                        sFilter = sFilter & " AND his_lastup_date>=" & modMain.SQLDateTime(Rs.Item("MAX_EditDate")) & " "
                    End If
                End If
                Rs.Close()
                Rs.Dispose()
                .Dispose()
            End With
        End If

        With SqlCmd
            .Connection = dbConn
            Try
            ' Counts with the same filter as the row query below, so glb_ProsesMaxRecord is the
            ' total that the loop's counter climbs toward.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM MASRAF_HESAPLARI WHERE 1=1 " & sFilter
            dr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dr.Read Then
                glb_ProsesMaxRecord = IfDBNull(dr.Item("ToplamKayit"), 0)
            End If
            dr.Close()

            .CommandText = "SELECT his_RECno," & _
                " his_RECid_DBCno" & _
                ",his_RECid_RECno" & _
                ",his_Spec_Rec_no" & _
                ",his_iptal" & _
                ",his_fileid" & _
                ",his_hidden" & _
                ",his_kilitli" & _
                ", his_degisti" & _
                ",his_checksum" & _
                ",his_create_user" & _
                ",his_create_date" & _
                ",his_lastup_user" & _
                ",his_lastup_date" & _
                ",his_special1" & _
                ", his_special2" & _
                ",his_special3" & _
                ",his_kod" & _
                ",his_isim" & _
                ",his_muhkod" & _
                ",his_mal_yan_muhkod" & _
                ",his_gel_tablo_muhkod" & _
                ", his_dovcinsi" & _
                " FROM MASRAF_HESAPLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            ' Modified rows are ordered by edit time and then number; full and resume downloads
            ' are ordered by number, so after an interrupted run the highest local his_RECno marks
            ' where resume mode should continue.
            If bOnlyModified Then
                .CommandText = .CommandText & "  ORDER BY his_lastup_date,his_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY his_RECno "
            End If
            dr = .ExecuteReader
            Do While dr.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Insert_Local and Update_Local below run on dbConnCE, so they can execute while
                ' this reader is still open on dbConn.
                his_RECno = IfDBNull(dr.Item("his_RECno"), 0)
                his_RECid_DBCno = IfDBNull(dr.Item("his_RECid_DBCno"), 0)
                his_RECid_RECno = IfDBNull(dr.Item("his_RECid_RECno"), 0)
                his_Spec_Rec_no = IfDBNull(dr.Item("his_Spec_Rec_no"), 0)
                his_iptal = IfDBNull(dr.Item("his_iptal"), 0)
                his_fileid = IfDBNull(dr.Item("his_fileid"), 0)
                his_hidden = IfDBNull(dr.Item("his_hidden"), 0)
                his_kilitli = IfDBNull(dr.Item("his_kilitli"), 0)
                his_degisti = IfDBNull(dr.Item("his_degisti"), 0)
                his_checksum = IfDBNull(dr.Item("his_checksum"), 0)
                his_create_user = IfDBNull(dr.Item("his_create_user"), 0)
                his_create_date = IfDBNull(dr.Item("his_create_date"), DateSerial(1900, 1, 1))
                his_lastup_user = IfDBNull(dr.Item("his_lastup_user"), 0)
                his_lastup_date = IfDBNull(dr.Item("his_lastup_date"), DateSerial(1900, 1, 1))
                ' Single quotes are already replaced with spaces here, so any text that contained
                ' quotes is stored locally with spaces in their place.
                his_special1 = Replace(IfDBNull(dr.Item("his_special1"), ""), "'", " ")
                his_special2 = Replace(IfDBNull(dr.Item("his_special2"), ""), "'", " ")
                his_special3 = Replace(IfDBNull(dr.Item("his_special3"), ""), "'", " ")
                his_kod = Replace(IfDBNull(dr.Item("his_kod"), ""), "'", " ")
                his_isim = Replace(IfDBNull(dr.Item("his_isim"), ""), "'", " ")
                his_muhkod = Replace(IfDBNull(dr.Item("his_muhkod"), ""), "'", " ")
                his_mal_yan_muhkod = Replace(IfDBNull(dr.Item("his_mal_yan_muhkod"), ""), "'", " ")
                his_gel_tablo_muhkod = Replace(IfDBNull(dr.Item("his_gel_tablo_muhkod"), ""), "'", " ")
                his_dovcinsi = IfDBNull(dr.Item("his_dovcinsi"), 0)

                ' An empty sFilter means a full download into the emptied table, so each row is
                ' inserted directly. With any filter, the row may already exist locally and is
                ' looked up by his_RECno first. A nonzero his_RECno read from the server is kept
                ' by Insert_Local instead of being renumbered.
                If sFilter = "" Then

                    Insert_Local()
                Else
                    bReturn = True
                    SqlCmdCE2 = New SqlCeCommand
                    With SqlCmdCE2
                        .Connection = dbConnCE
                        .CommandText = "SELECT his_RECno FROM MASRAF_HESAPLARI WHERE his_RECno=" & CStr(his_RECno)
                        Rs = .ExecuteReader
                        If Rs.Read Then bReturn = False
                        Rs.Close()
                        Rs.Dispose()
                        .Dispose()
                    End With
                    If bReturn Then
                        Insert_Local()

                    Else
                        Update_Local()
                    End If
                End If
                ' Processes pending window messages so the form stays responsive between rows.
                ' glb_ProsesCanceled is checked right after, and stopping early still returns True
                ' with the rows read so far kept locally.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do
            Loop
            Catch
                ' On an error in the server part, the reader and any connection this call opened
                ' are closed and the exception goes on to the caller, so the method does not
                ' return False in that case.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                If bConnected = False Then StopDBConn()
                Throw
            End Try
            dr.Close()
        End With

        Download_All_FromServer = True
        If bConnected = False Then StopDBConn()
    End Function

    ''' <summary>
    ''' Drops the local table if it is present. The INFORMATION_SCHEMA check comes first so that
    ''' DROP TABLE does not fail when the table is missing. Nothing happens when the local
    ''' connection is closed; a later New without bNoControl creates the table again.
    ''' </summary>
    Public Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then
        Else
            Dim SqlCmd As New SqlCeCommand
            Dim bExists As Boolean
            Dim Rs As SqlCeDataReader

            bExists = False
            With SqlCmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='MASRAF_HESAPLARI'"
                Rs = .ExecuteReader
                If Rs.Read Then bExists = True
                Rs.Close()
                Rs.Dispose()
                .Dispose()
            End With

            If bExists Then
                SqlCmd = New SqlCeCommand
                With SqlCmd
                    .Connection = dbConnCE
                    .CommandText = "DROP TABLE MASRAF_HESAPLARI"
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' With bNoControl True, or when the local connection is closed, the object is built without
    ''' touching the database. Otherwise the local table is created if INFORMATION_SCHEMA does not
    ''' list it, so the local methods have a table to work on.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        MyBase.New()

        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        Else
            Dim SqlCmd As New SqlCeCommand
            Dim bExists As Boolean
            Dim Rs As SqlCeDataReader

            bExists = False
            With SqlCmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='MASRAF_HESAPLARI'"
                Rs = .ExecuteReader
                If Rs.Read Then bExists = True
                Rs.Close()
                Rs.Dispose()
                .Dispose()
            End With

            If bExists = False Then CreateTable_Local()
        End If

    End Sub
    Public Function UploadToServerQuery() As String

        UploadToServerQuery = ""
        On Error GoTo ErrorHandler
        Dim Query As String

        If his_RECno = 0 Then

            Query = "INSERT INTO MASRAF_HESAPLARI (" & _
                        " his_RECid_DBCno" & _
                        ",his_RECid_RECno" & _
                        ",his_Spec_Rec_no" & _
                        ",his_iptal" & _
                        ",his_fileid" & _
                        ",his_hidden" & _
                        ",his_kilitli" & _
                        ", his_degisti" & _
                        ",his_checksum" & _
                        ",his_create_user" & _
                        ",his_create_date" & _
                        ",his_lastup_user" & _
                        ",his_lastup_date" & _
                        ",his_special1" & _
                        ", his_special2" & _
                        ",his_special3" & _
                        ",his_kod" & _
                        ",his_isim" & _
                        ",his_muhkod" & _
                        ",his_mal_yan_muhkod" & _
                        ",his_gel_tablo_muhkod" & _
                        ", his_dovcinsi" & _
                        ") VALUES (" & _
                            CStr(his_RECid_DBCno) & "," & _
			CStr(his_RECid_RECno) & "," & _
			CStr(his_Spec_Rec_no) & "," & _
			CStr(his_iptal) & "," & _
			CStr(his_fileid) & "," & _
			CStr(his_hidden) & "," & _
			CStr(his_kilitli) & ", " & _
			CStr(his_degisti) & "," & _
			CStr(his_checksum) & "," & _
			CStr(glb_User_no) & ", GETDATE()," & _
           CStr(glb_User_no) & ",GETDATE(),'" & _
            Replace(Trim(his_special1), "'", " ") & "','" & _
            Replace(Trim(his_special2), "'", " ") & "','" & _
           Replace(Trim(his_special3), "'", " ") & "','" & _
            Replace(Trim(his_kod), "'", " ") & "','" & _
           Replace(Trim(his_isim), "'", " ") & "','" & _
            Replace(Trim(his_muhkod), "'", " ") & "','" & _
           Replace(Trim(his_mal_yan_muhkod), "'", " ") & "', '" & _
           Replace(Trim(his_gel_tablo_muhkod), "'", " ") & "'," & _
            CStr(his_dovcinsi) & " )" & vbNewLine
            ' This UPDATE inserts no row, so the SELECT after it still reads the new row's number
            ' from @@IDENTITY within the same batch.
            Query = Query & "UPDATE MASRAF_HESAPLARI SET his_RECid_RECno=his_RECno WHERE his_RECno=@@IDENTITY" & vbNewLine
            Query = Query & "SELECT @his_RECno=@@IDENTITY" & vbNewLine

        Else
            Query = "UPDATE MASRAF_HESAPLARI SET his_RECid_DBCno = " & CStr(his_RECid_DBCno) & _
             ",his_RECid_RECno = " & CStr(his_RECid_RECno) & _
            ",his_Spec_Rec_no = " & CStr(his_Spec_Rec_no) & _
            ",his_iptal = " & CStr(his_iptal) & _
            ",his_fileid = " & CStr(his_fileid) & _
            ",his_hidden = " & CStr(his_hidden) & _
            ",his_kilitli = " & CStr(his_kilitli) & _
            ",his_degisti = " & CStr(his_degisti) & _
            ",his_checksum = " & CStr(his_checksum) & _
            ",his_create_user = " & CStr(his_create_user) & _
            ",his_lastup_user = " & CStr(his_lastup_user) & _
            ",his_lastup_date = GETDATE(),his_special1 = '" & Replace(Trim(his_special1), "'", " ") & _
            "',his_special2 = '" & Replace(Trim(his_special2), "'", " ") & _
            "',his_special3 = '" & Replace(Trim(his_special3), "'", " ") & _
            "',his_kod = '" & Replace(Trim(his_kod), "'", " ") & _
            "',his_isim = '" & Replace(Trim(his_isim), "'", " ") & _
            "',his_muhkod = '" & Replace(Trim(his_muhkod), "'", " ") & _
            "',his_mal_yan_muhkod = '" & Replace(Trim(his_mal_yan_muhkod), "'", " ") & _
            "',his_gel_tablo_muhkod = '" & Replace(Trim(his_gel_tablo_muhkod), "'", " ") & _
            "',his_dovcinsi = " & CStr(his_dovcinsi) & _
           " WHERE his_RECno = " & CStr(his_RECno) & ""
            ' For an existing record the known number is assigned, so callers read @his_RECno the
            ' same way in both cases.
            Query = Query & vbNewLine & "SELECT @his_RECno=" & CStr(his_RECno) & vbNewLine
        End If
        Return Query

ErrorHandler:
        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
        Exit Function
    End Function
End Class
