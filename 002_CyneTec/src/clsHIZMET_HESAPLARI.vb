Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Imports System.Data.Common
Imports System.Data.SqlClient
Public Class clsHIZMET_HESAPLARI

    ''' <summary>
    ''' Key that matches a row in both the local and the server table, and every select, update and
    ''' delete filters on it. Zero means the row has no number yet: Insert_Local then derives one
    ''' from the local maximum, and UploadToServer and UploadToServerQuery take their insert branch.
    ''' </summary>
    Public hiz_RECno As Long
    Public hiz_RECid_DBCno As Integer
    ''' <summary>
    ''' On a server insert this is overwritten by a follow-up UPDATE so that it equals the new
    ''' hiz_RECno.
    ''' </summary>
    Public hiz_RECid_RECno As Long
    Public hiz_SpecRecno As Long
    Public hiz_iptal As Long
    Public hiz_fileid As Integer
    Public hiz_hidden As Long
    Public hiz_kilitli As Long
    Public hiz_degisti As Long
    Public hiz_checksum As Long
    Public hiz_create_user As Integer
    ''' <summary>
    ''' The local insert and update write this value as it is. The server insert replaces it with
    ''' GETDATE(), and the server update leaves the stored value untouched.
    ''' </summary>
    Public hiz_create_date As Date
    Public hiz_lastup_user As Integer
    ''' <summary>
    ''' Download_All_FromServer in bOnlyModified mode uses the local maximum of this column as the
    ''' lower bound for its fetch. Every server insert and update stamps it with GETDATE().
    ''' </summary>
    Public hiz_lastup_date As Date
    Public hiz_special1 As String
    Public hiz_special2 As String
    Public hiz_special3 As String
    Public hiz_tip As Byte
    Public hiz_kod As String
    Public hiz_isim As String
    Public hiz_sat_muh_kod As String
    Public hiz_sat_iade_muh_kod As String
    Public hiz_mal_muh_kod As String
    Public hiz_sat_mal_muh_kod As String
    Public hiz_mal_yan_muh_kod As String
    ''' <summary>
    ''' This is the only numeric field embedded through CommaToPoint rather than CStr when the SQL
    ''' text is built.
    ''' </summary>
    Public hiz_fiyat As Double
    Public hiz_doviz_cinsi As Byte
    Public hiz_isk_grup As String
    Public hiz_KDV As Byte

    ''' <summary>
    ''' This column exists only in the local table. No server query reads or writes it, so during a
    ''' download every stored row gets whatever value the object already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' SQL fragment appended directly after "WHERE 1=1 " in the download queries, so it must be
    ''' empty or begin with AND. Download_All_FromServer appends to it and only the constructor
    ''' resets it, so a second download on the same object stacks a new condition on the old ones.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Creates the local table with MID as a local identity key. hiz_RECno is a plain INT column
    ''' with no uniqueness constraint, so distinct numbers depend on Insert_Local and the download
    ''' path. Long and Byte fields map to INT columns. The function declares no return type, so it
    ''' returns Nothing.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim cmdLocal As New SqlCeCommand
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE HIZMET_HESAPLARI(MID INT IDENTITY(1,1) PRIMARY KEY ,hiz_RECno INT DEFAULT 0  " &
                           ",hiz_RECid_DBCno INT DEFAULT 0 ,hiz_RECid_RECno INT DEFAULT 0 ,hiz_SpecRecno INT DEFAULT 0 ,hiz_iptal INT DEFAULT 0 ,hiz_fileid INT DEFAULT 0 ,hiz_hidden INT DEFAULT 0 ,hiz_kilitli INT DEFAULT 0  " &
                           ",hiz_degisti INT DEFAULT 0 ,hiz_checksum INT DEFAULT 0 ,hiz_create_user INT DEFAULT 0 ,hiz_create_date DATETIME DEFAULT 0 ,hiz_lastup_user INT DEFAULT 0 ,hiz_lastup_date DATETIME DEFAULT 0 ,hiz_special1 nVARCHAR(4)  DEFAULT '' " &
                           ",hiz_special2 nVARCHAR(4)  DEFAULT '',hiz_special3 nVARCHAR(4)  DEFAULT '',hiz_tip INT DEFAULT 0 ,hiz_kod nVARCHAR(25)  DEFAULT '',hiz_isim nVARCHAR(40)  DEFAULT '',hiz_sat_muh_kod nVARCHAR(40)  DEFAULT '',hiz_sat_iade_muh_kod nVARCHAR(40)  DEFAULT '' " &
                           ",hiz_mal_muh_kod nVARCHAR(40)  DEFAULT '',hiz_sat_mal_muh_kod nVARCHAR(40)  DEFAULT '',hiz_mal_yan_muh_kod nVARCHAR(40)  DEFAULT '',hiz_fiyat FLOAT DEFAULT 0 ,hiz_doviz_cinsi INT DEFAULT 0 ,hiz_isk_grup nVARCHAR(4)  DEFAULT '',hiz_KDV INT DEFAULT 0  " &
                           ",bTransfer INT DEFAULT 0)"
            ' Raises an error if the table already exists; the constructor calls this only after
            ' INFORMATION_SCHEMA shows the table is missing.
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmdLocal = Nothing
    End Function
    ''' <summary>
    ''' Writes the current fields as a new local row. A nonzero hiz_RECno, as on rows copied from
    ''' the server, is kept unchanged; only zero gets a fresh number.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdLocal As New SqlCeCommand
        Dim sqlcmdLocal As New SqlCeCommand
        Dim objID As SqlCeDataReader

        If Me.hiz_RECno = 0 Then
            With sqlcmdLocal
                .Connection = dbConnCE
                ' Example: if the highest local number is 41, the row gets 42. On an empty table
                ' MAX returns NULL, the IsDBNull check leaves the field at 0, and the increment
                ' below gives 1.
                .CommandText = "SELECT MAX(hiz_RECno) as MAXID FROM HIZMET_HESAPLARI WHERE 1=1 "
                objID = .ExecuteReader
                If objID.Read Then
                    If Not IsDBNull(objID.Item("MAXID")) Then Me.hiz_RECno = CType(objID.Item("MAXID"), Long)
                End If
                objID.Close()
                objID.Dispose()
                .Dispose()
            End With
            sqlcmdLocal = Nothing

            ' The increment runs even when MAX was NULL, so numbering always starts at 1.
            Me.hiz_RECno += 1
        End If

        With cmdLocal
            .Connection = dbConnCE
            ' Every string is trimmed and each apostrophe is replaced by a space before being put
            ' between quotes, so a'b is stored as "a b" and cannot end the literal early. Dates go
            ' through SQLDateTime and the price through CommaToPoint; the other numbers go through
            ' CStr.
            .CommandText = "INSERT INTO HIZMET_HESAPLARI (hiz_RECno, hiz_RECid_DBCno,hiz_RECid_RECno,hiz_SpecRecno,hiz_iptal,hiz_fileid,hiz_hidden,hiz_kilitli, hiz_degisti,hiz_checksum,hiz_create_user,hiz_create_date,hiz_lastup_user,hiz_lastup_date,hiz_special1, hiz_special2,hiz_special3,hiz_tip,hiz_kod,hiz_isim,hiz_sat_muh_kod,hiz_sat_iade_muh_kod, hiz_mal_muh_kod,hiz_sat_mal_muh_kod,hiz_mal_yan_muh_kod,hiz_fiyat,hiz_doviz_cinsi,hiz_isk_grup,hiz_KDV ,bTransfer) VALUES (" _
                & CStr(Me.hiz_RECno) & ", " & CStr(Me.hiz_RECid_DBCno) & "," & CStr(Me.hiz_RECid_RECno) & "," & CStr(Me.hiz_SpecRecno) & "," & CStr(Me.hiz_iptal) & "," & CStr(Me.hiz_fileid) & "," & CStr(Me.hiz_hidden) & "," & CStr(Me.hiz_kilitli) & ", " & CStr(Me.hiz_degisti) & "," & CStr(Me.hiz_checksum) & "," & CStr(Me.hiz_create_user) & "," & SQLDateTime(Me.hiz_create_date) _
                & "," & CStr(Me.hiz_lastup_user) & "," & SQLDateTime(Me.hiz_lastup_date) _
                & ",'" & Replace(Trim(Me.hiz_special1), "'", " ") & "', '" & Replace(Trim(Me.hiz_special2), "'", " ") & "','" & Replace(Trim(Me.hiz_special3), "'", " ") & "'," & CStr(Me.hiz_tip) & ",'" & Replace(Trim(Me.hiz_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_isim), "'", " ") & "','" & Replace(Trim(Me.hiz_sat_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_sat_iade_muh_kod), "'", " ") & "', '" & Replace(Trim(Me.hiz_mal_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_sat_mal_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_mal_yan_muh_kod), "'", " ") & "'," & CommaToPoint(Me.hiz_fiyat) & "," & CStr(Me.hiz_doviz_cinsi) & ",'" & Replace(Trim(Me.hiz_isk_grup), "'", " ") & "'," & CStr(Me.hiz_KDV) & " ," & CStr(Me.bTransfer) & ")"
            .ExecuteNonQuery()
            .Dispose()

        End With
        cmdLocal = Nothing


    End Function
    ''' <summary>
    ''' Overwrites every column of the local row whose hiz_RECno equals the object's. The key is set
    ''' to its own value, so it does not move. With no matching row nothing changes and no error is
    ''' raised. The download calls this for rows that already exist locally.
    ''' </summary>
    Public Function Update_Local()

        Dim cmdLocal As New SqlCeCommand
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "UPDATE HIZMET_HESAPLARI SET hiz_RECno = " & CStr(Me.hiz_RECno) & ",hiz_RECid_DBCno = " & CStr(Me.hiz_RECid_DBCno) & ",hiz_RECid_RECno = " & CStr(Me.hiz_RECid_RECno) _
                            & ",hiz_SpecRecno = " & CStr(Me.hiz_SpecRecno) & ",hiz_iptal = " & CStr(Me.hiz_iptal) & ",hiz_fileid = " & CStr(Me.hiz_fileid) & ",hiz_hidden = " & CStr(Me.hiz_hidden) & ",hiz_kilitli = " & CStr(Me.hiz_kilitli) & ",hiz_degisti = " & CStr(Me.hiz_degisti) _
                            & ",hiz_checksum = " & CStr(Me.hiz_checksum) & ",hiz_create_user = " & CStr(Me.hiz_create_user) & ",hiz_create_date = " & SQLDateTime(Me.hiz_create_date) & ",hiz_lastup_user = " & CStr(Me.hiz_lastup_user) & ",hiz_lastup_date = " & SQLDateTime(Me.hiz_lastup_date) & ",hiz_special1 = '" & Replace(Trim(Me.hiz_special1), "'", " ") & "',hiz_special2 = '" & Replace(Trim(Me.hiz_special2), "'", " ") & "',hiz_special3 = '" & Replace(Trim(Me.hiz_special3), "'", " ") & "',hiz_tip = " & CStr(Me.hiz_tip) & ",hiz_kod = '" & Replace(Trim(Me.hiz_kod), "'", " ") & "',hiz_isim = '" & Replace(Trim(Me.hiz_isim), "'", " ") & "',hiz_sat_muh_kod = '" & Replace(Trim(Me.hiz_sat_muh_kod), "'", " ") _
                            & "',hiz_sat_iade_muh_kod = '" & Replace(Trim(Me.hiz_sat_iade_muh_kod), "'", " ") & "',hiz_mal_muh_kod = '" & Replace(Trim(Me.hiz_mal_muh_kod), "'", " ") & "',hiz_sat_mal_muh_kod = '" & Replace(Trim(Me.hiz_sat_mal_muh_kod), "'", " ") & "',hiz_mal_yan_muh_kod = '" & Replace(Trim(Me.hiz_mal_yan_muh_kod), "'", " ") & "',hiz_fiyat = " & CommaToPoint(Me.hiz_fiyat) & ",hiz_doviz_cinsi = " & CStr(Me.hiz_doviz_cinsi) & ",hiz_isk_grup = '" & Replace(Trim(Me.hiz_isk_grup), "'", " ") & "',hiz_KDV = " & CStr(Me.hiz_KDV) & " ,bTransfer = " & CStr(Me.bTransfer) _
 & " WHERE hiz_RECno = " & CStr(Me.hiz_RECno)

            .ExecuteNonQuery()
            .Dispose()
        End With
        cmdLocal = Nothing


    End Function
    ''' <summary>
    ''' Removes every local row carrying this hiz_RECno; if none matches, the statement simply
    ''' affects no rows.
    ''' </summary>
    Public Sub Delete_Local()

        Dim cmdLocal As New SqlCeCommand
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "DELETE FROM HIZMET_HESAPLARI WHERE hiz_RECno = " & CStr(Me.hiz_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmdLocal = Nothing


    End Sub
    ''' <summary>
    ''' Loads the object from the local row matching hiz_RECno and returns True only when that row
    ''' is found. If the local connection is not open, it returns False at once without touching any
    ''' field. When no row matches, the fields keep their previous values.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmdLocal As New SqlCeCommand
        Dim dreader As SqlCeDataReader
        Dim bRet As Boolean = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM HIZMET_HESAPLARI WHERE hiz_RECno = " & CStr(Me.hiz_RECno)
            dreader = .ExecuteReader
            If dreader.Read Then
                ' NULL columns fall back to 0, an empty string or the DateSerial value passed to
                ' IfDBNull, which are the same defaults the constructor sets.
                Me.hiz_RECno = IfDBNull(dreader.Item("hiz_RECno"), 0)
                Me.hiz_RECid_DBCno = IfDBNull(dreader.Item("hiz_RECid_DBCno"), 0)
                Me.hiz_RECid_RECno = IfDBNull(dreader.Item("hiz_RECid_RECno"), 0)
                Me.hiz_SpecRecno = IfDBNull(dreader.Item("hiz_SpecRecno"), 0)
                Me.hiz_iptal = IfDBNull(dreader.Item("hiz_iptal"), 0)
                Me.hiz_fileid = IfDBNull(dreader.Item("hiz_fileid"), 0)
                Me.hiz_hidden = IfDBNull(dreader.Item("hiz_hidden"), 0)
                Me.hiz_kilitli = IfDBNull(dreader.Item("hiz_kilitli"), 0)
                Me.hiz_degisti = IfDBNull(dreader.Item("hiz_degisti"), 0)
                Me.hiz_checksum = IfDBNull(dreader.Item("hiz_checksum"), 0)
                Me.hiz_create_user = IfDBNull(dreader.Item("hiz_create_user"), 0)
                Me.hiz_create_date = IfDBNull(dreader.Item("hiz_create_date"), DateSerial(1900, 1, 1))
                Me.hiz_lastup_user = IfDBNull(dreader.Item("hiz_lastup_user"), 0)
                Me.hiz_lastup_date = IfDBNull(dreader.Item("hiz_lastup_date"), DateSerial(1900, 1, 1))
                Me.hiz_special1 = IfDBNull(dreader.Item("hiz_special1"), "")
                Me.hiz_special2 = IfDBNull(dreader.Item("hiz_special2"), "")
                Me.hiz_special3 = IfDBNull(dreader.Item("hiz_special3"), "")
                Me.hiz_tip = IfDBNull(dreader.Item("hiz_tip"), 0)
                Me.hiz_kod = IfDBNull(dreader.Item("hiz_kod"), "")
                Me.hiz_isim = IfDBNull(dreader.Item("hiz_isim"), "")
                Me.hiz_sat_muh_kod = IfDBNull(dreader.Item("hiz_sat_muh_kod"), "")
                Me.hiz_sat_iade_muh_kod = IfDBNull(dreader.Item("hiz_sat_iade_muh_kod"), "")
                Me.hiz_mal_muh_kod = IfDBNull(dreader.Item("hiz_mal_muh_kod"), "")
                Me.hiz_sat_mal_muh_kod = IfDBNull(dreader.Item("hiz_sat_mal_muh_kod"), "")
                Me.hiz_mal_yan_muh_kod = IfDBNull(dreader.Item("hiz_mal_yan_muh_kod"), "")
                Me.hiz_fiyat = IfDBNull(dreader.Item("hiz_fiyat"), 0)
                Me.hiz_doviz_cinsi = IfDBNull(dreader.Item("hiz_doviz_cinsi"), 0)
                Me.hiz_isk_grup = IfDBNull(dreader.Item("hiz_isk_grup"), "")
                Me.hiz_KDV = IfDBNull(dreader.Item("hiz_KDV"), 0)
                ' Unlike the other columns, bTransfer is read with a plain CType and no NULL
                ' fallback. Insert_Local always writes an explicit value for it.
                Me.bTransfer = CType(dreader.Item("bTransfer"), Long)
                bRet = True
            End If
            dreader.Close()
            dreader.Dispose()
            .Dispose()
        End With
        cmdLocal = Nothing

        Select_Local = bRet
    End Function

    ''' <summary>
    ''' Loads the object from the server row with the same hiz_RECno and returns True only when
    ''' found. The server SELECT leaves out bTransfer, so that field keeps its previous value.
    ''' bFromLocal is True when the server connection was already open, and the connection is then
    ''' left open. It is False when this call opened the connection, and the connection is then
    ''' closed again.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim sqlcmd As New SqlClient.SqlCommand
        Dim dreader As SqlClient.SqlDataReader
        Dim bFromLocal As Boolean
        Dim bRet As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            bFromLocal = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' On a failed connect the query is skipped and bRet is still False, so the caller
                ' gets False after the message box.
                GoTo L0
            End If
        Else
            bFromLocal = True
        End If


        With sqlcmd
            .Connection = dbConn
            .CommandText = "SELECT hiz_RECno, hiz_RECid_DBCno,hiz_RECid_RECno,hiz_SpecRecno,hiz_iptal,hiz_fileid,hiz_hidden,hiz_kilitli, hiz_degisti,hiz_checksum,hiz_create_user,hiz_create_date,hiz_lastup_user,hiz_lastup_date,hiz_special1, hiz_special2,hiz_special3,hiz_tip,hiz_kod,hiz_isim,hiz_sat_muh_kod,hiz_sat_iade_muh_kod, hiz_mal_muh_kod,hiz_sat_mal_muh_kod,hiz_mal_yan_muh_kod,hiz_fiyat,hiz_doviz_cinsi,hiz_isk_grup,hiz_KDV  FROM HIZMET_HESAPLARI WHERE hiz_RECno = " & CStr(Me.hiz_RECno)
            dreader = .ExecuteReader
            If dreader.Read Then
                Me.hiz_RECno = IfDBNull(dreader.Item("hiz_RECno"), 0)
                Me.hiz_RECid_DBCno = IfDBNull(dreader.Item("hiz_RECid_DBCno"), 0)
                Me.hiz_RECid_RECno = IfDBNull(dreader.Item("hiz_RECid_RECno"), 0)
                Me.hiz_SpecRecno = IfDBNull(dreader.Item("hiz_SpecRecno"), 0)
                Me.hiz_iptal = IfDBNull(dreader.Item("hiz_iptal"), 0)
                Me.hiz_fileid = IfDBNull(dreader.Item("hiz_fileid"), 0)
                Me.hiz_hidden = IfDBNull(dreader.Item("hiz_hidden"), 0)
                Me.hiz_kilitli = IfDBNull(dreader.Item("hiz_kilitli"), 0)
                Me.hiz_degisti = IfDBNull(dreader.Item("hiz_degisti"), 0)
                Me.hiz_checksum = IfDBNull(dreader.Item("hiz_checksum"), 0)
                Me.hiz_create_user = IfDBNull(dreader.Item("hiz_create_user"), 0)
                Me.hiz_create_date = IfDBNull(dreader.Item("hiz_create_date"), DateSerial(1900, 1, 1))
                Me.hiz_lastup_user = IfDBNull(dreader.Item("hiz_lastup_user"), 0)
                Me.hiz_lastup_date = IfDBNull(dreader.Item("hiz_lastup_date"), DateSerial(1900, 1, 1))
                Me.hiz_special1 = IfDBNull(dreader.Item("hiz_special1"), "")
                Me.hiz_special2 = IfDBNull(dreader.Item("hiz_special2"), "")
                Me.hiz_special3 = IfDBNull(dreader.Item("hiz_special3"), "")
                Me.hiz_tip = IfDBNull(dreader.Item("hiz_tip"), 0)
                Me.hiz_kod = IfDBNull(dreader.Item("hiz_kod"), "")
                Me.hiz_isim = IfDBNull(dreader.Item("hiz_isim"), "")
                Me.hiz_sat_muh_kod = IfDBNull(dreader.Item("hiz_sat_muh_kod"), "")
                Me.hiz_sat_iade_muh_kod = IfDBNull(dreader.Item("hiz_sat_iade_muh_kod"), "")
                Me.hiz_mal_muh_kod = IfDBNull(dreader.Item("hiz_mal_muh_kod"), "")
                Me.hiz_sat_mal_muh_kod = IfDBNull(dreader.Item("hiz_sat_mal_muh_kod"), "")
                Me.hiz_mal_yan_muh_kod = IfDBNull(dreader.Item("hiz_mal_yan_muh_kod"), "")
                Me.hiz_fiyat = IfDBNull(dreader.Item("hiz_fiyat"), 0)
                Me.hiz_doviz_cinsi = IfDBNull(dreader.Item("hiz_doviz_cinsi"), 0)
                Me.hiz_isk_grup = IfDBNull(dreader.Item("hiz_isk_grup"), "")
                Me.hiz_KDV = IfDBNull(dreader.Item("hiz_KDV"), 0)
                bRet = True
            End If
            dreader.Close()


            ' Only a connection opened by this call is closed, so a caller holding the server
            ' connection open across several calls keeps it.
            If bFromLocal = False Then StopDBConn()
        End With
L0:
        Select_Online = bRet
    End Function

    ''' <summary>
    ''' Pushes this object to the server inside the caller's transaction: a zero hiz_RECno inserts a
    ''' new row, and any other value updates the existing one. An open local connection is required,
    ''' although the local table is not written here. The early exits return the Boolean default
    ''' False. Any runtime error jumps to L0, which shows the error, closes an open reader and a
    ''' connection this call opened, and returns False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo L0

        Dim bFromLocal As Boolean
        Dim bRet As Boolean = False
        Dim sqlcmd As New SqlClient.SqlCommand
        Dim ScopedConn As Boolean
        Dim dreader As SqlClient.SqlDataReader

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bFromLocal = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bFromLocal = True
        End If

        With sqlcmd
            .Connection = dbConn
            .Transaction = trans
            ' ScopedConn only records which branch to run; the True set here is immediately
            ' replaced by the test on hiz_RECno.
            ScopedConn = True
            If Me.hiz_RECno = 0 Then
                ScopedConn = True
            Else
                ScopedConn = False
            End If

            If ScopedConn = True Then

                With sqlcmd
                    ' hiz_RECno is left out of the insert, so the server assigns it. Both user
                    ' columns become glb_User_no and both date columns become GETDATE(), whatever
                    ' the object holds.
                    .CommandText = "INSERT INTO HIZMET_HESAPLARI (hiz_RECid_DBCno,hiz_RECid_RECno,hiz_SpecRecno,hiz_iptal,hiz_fileid,hiz_hidden,hiz_kilitli, hiz_degisti,hiz_checksum,hiz_create_user,hiz_create_date,hiz_lastup_user,hiz_lastup_date,hiz_special1, hiz_special2,hiz_special3,hiz_tip,hiz_kod,hiz_isim,hiz_sat_muh_kod,hiz_sat_iade_muh_kod, hiz_mal_muh_kod,hiz_sat_mal_muh_kod,hiz_mal_yan_muh_kod,hiz_fiyat,hiz_doviz_cinsi,hiz_isk_grup,hiz_KDV ) VALUES (" _
                            & CStr(Me.hiz_RECid_DBCno) & "," & CStr(Me.hiz_RECid_RECno) & "," & CStr(Me.hiz_SpecRecno) & "," & CStr(Me.hiz_iptal) & "," & CStr(Me.hiz_fileid) & "," & CStr(Me.hiz_hidden) & "," & CStr(Me.hiz_kilitli) & "," & CStr(Me.hiz_degisti) & "," & CStr(Me.hiz_checksum) _
                            & "," & CStr(glb_User_no) & ", " & "GETDATE()" & "," & CStr(glb_User_no) & "," & "GETDATE()" & ",'" & Replace(Trim(Me.hiz_special1), "'", " ") & "','" & Replace(Trim(Me.hiz_special2), "'", " ") & "','" & Replace(Trim(Me.hiz_special3), "'", " ") & "'," & CStr(Me.hiz_tip) & ",'" & Replace(Trim(Me.hiz_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_isim), "'", " ") & "','" & Replace(Trim(Me.hiz_sat_muh_kod), "'", " ") & "', '" & Replace(Trim(Me.hiz_sat_iade_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_mal_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_sat_mal_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_mal_yan_muh_kod), "'", " ") _
                            & "'," & CommaToPoint(Me.hiz_fiyat) & "," & CStr(Me.hiz_doviz_cinsi) & ",'" & Replace(Trim(Me.hiz_isk_grup), "'", " ") & "'," & CStr(Me.hiz_KDV) & " )"
                    .ExecuteNonQuery()
                End With
                With sqlcmd
                    ' @@IDENTITY is the last identity value created on this connection, so this
                    ' statement relies on hiz_RECno being the server table's identity column. It
                    ' copies the new number into hiz_RECid_RECno. It must run right after the
                    ' insert, before any other identity-producing statement on the same
                    ' connection.
                    .CommandText = "UPDATE HIZMET_HESAPLARI SET hiz_RECid_RECno=hiz_RECno WHERE hiz_RECno=@@IDENTITY"
                    .ExecuteNonQuery()

                    ' Reads the new number back into the object, so later calls take the update
                    ' branch and local writes can use it. Example: if the server assigns 500, both
                    ' hiz_RECno and hiz_RECid_RECno become 500.
                    .CommandText = "select @@IDENTITY as RECid"
                    dreader = .ExecuteReader
                    If dreader.Read Then
                        Me.hiz_RECno = CLng(dreader("RECid"))
                    End If
                    dreader.Close()
                End With
            Else
                With sqlcmd
                    ' The update leaves hiz_RECno and hiz_create_date unchanged, rewrites
                    ' hiz_create_user from the object, and stamps hiz_lastup_date with the server
                    ' time.
                    .CommandText = "UPDATE HIZMET_HESAPLARI SET hiz_RECid_DBCno = " & CStr(Me.hiz_RECid_DBCno) & ",hiz_RECid_RECno = " & CStr(Me.hiz_RECid_RECno) & ",hiz_SpecRecno = " & CStr(Me.hiz_SpecRecno) & ",hiz_iptal = " & CStr(Me.hiz_iptal) & ",hiz_fileid = " & CStr(Me.hiz_fileid) & ",hiz_hidden = " & CStr(Me.hiz_hidden) & ",hiz_kilitli = " & CStr(Me.hiz_kilitli) & ",hiz_degisti = " & CStr(Me.hiz_degisti) & ",hiz_checksum = " & CStr(Me.hiz_checksum) & ",hiz_create_user = " & CStr(Me.hiz_create_user) & ",hiz_lastup_user = " & CStr(Me.hiz_lastup_user) & ",hiz_lastup_date = GETDATE(),hiz_special1 = '" & Replace(Trim(Me.hiz_special1), "'", " ") & "',hiz_special2 = '" & Replace(Trim(Me.hiz_special2), "'", " ") & "',hiz_special3 = '" _
                            & Replace(Trim(Me.hiz_special3), "'", " ") & "',hiz_tip = " & CStr(Me.hiz_tip) & ",hiz_kod = '" & Replace(Trim(Me.hiz_kod), "'", " ") & "',hiz_isim = '" & Replace(Trim(Me.hiz_isim), "'", " ") & "',hiz_sat_muh_kod = '" & Replace(Trim(Me.hiz_sat_muh_kod), "'", " ") & "',hiz_sat_iade_muh_kod = '" & Replace(Trim(Me.hiz_sat_iade_muh_kod), "'", " ") & "',hiz_mal_muh_kod = '" & Replace(Trim(Me.hiz_mal_muh_kod), "'", " ") & "',hiz_sat_mal_muh_kod = '" & Replace(Trim(Me.hiz_sat_mal_muh_kod), "'", " ") & "',hiz_mal_yan_muh_kod = '" & Replace(Trim(Me.hiz_mal_yan_muh_kod), "'", " ") & "',hiz_fiyat = " & CommaToPoint(Me.hiz_fiyat) _
                            & ",hiz_doviz_cinsi = " & CStr(Me.hiz_doviz_cinsi) & ",hiz_isk_grup = '" & Replace(Trim(Me.hiz_isk_grup), "'", " ") & "',hiz_KDV = " & CStr(Me.hiz_KDV) & " WHERE hiz_RECno = " & CStr(Me.hiz_RECno) & ""
                    .ExecuteNonQuery()
                End With
            End If


        End With


        ' This closes the connection only when this call opened it, matching the rule in
        ' Select_Online.
        If bFromLocal = False Then StopDBConn()

        UploadToServer = True
        Exit Function
' The error path mirrors the success path's cleanup, but it returns False.
L0:
        bRet = False
        MsgBox("Hata:" & Err.Number.ToString & "-" & Err.Description)
        ' dreader is assigned only on the insert branch, so the check for Nothing is needed when
        ' the error came from the update branch.
        If Not dreader Is Nothing AndAlso Not dreader.IsClosed Then dreader.Close()
        If bFromLocal = False Then StopDBConn()
        UploadToServer = bRet
    End Function


    ''' <summary>
    ''' Copies server rows into the local table one at a time, using this object's fields as the row
    ''' buffer and Insert_Local or Update_Local as the writer. With no flags it wipes the local
    ''' table and reloads everything. bKaldigiYerdenDevanEt instead resumes after the highest local
    ''' hiz_RECno. bOnlyModified fetches the rows edited at or after the latest local
    ''' hiz_lastup_date. It returns False only when the server connection cannot be opened.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        Dim bFromLocal As Boolean
        Dim bExist As Boolean
        Dim sqlcmd As New SqlClient.SqlCommand
        Dim cmdLocal As New SqlCeCommand
        Dim cmdTemp As New SqlCeCommand
        Dim dreader As SqlClient.SqlDataReader
        Dim dreadercmd As SqlCeDataReader
        Dim bRet As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            bFromLocal = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                GoTo L0
            End If
        Else
            bFromLocal = True
        End If

        If bOnlyModified = False Then
            With cmdLocal
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    ' The full reload empties the local table first, so with an empty sFilter each
                    ' fetched row can be inserted without an existence check.
                    .CommandText = "DELETE FROM HIZMET_HESAPLARI"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(hiz_RECno) as MAX_RECno FROM HIZMET_HESAPLARI WHERE 1=1 "
                    dreadercmd = .ExecuteReader
                    If dreadercmd.Read Then
                        ' Example: a local maximum of 120 adds "AND hiz_RECno > 120". On an empty
                        ' local table MAX is NULL and becomes 0, giving "AND hiz_RECno > 0". That
                        ' makes sFilter non-empty, so every row goes through the per-row existence
                        ' check below.
                        Me.sFilter = Me.sFilter & "AND hiz_RECno > " & IfDBNull(dreadercmd.Item("MAX_RECno"), 0)
                    End If
                    dreadercmd.Close()
                    dreadercmd.Dispose()

                End If
                .Dispose()
            End With
        Else
            With cmdTemp
                .Connection = dbConnCE
                ' Whatever is already in sFilter also narrows this local MAX query.
                .CommandText = "SELECT MAX(hiz_lastup_date) as MAX_EditDate FROM HIZMET_HESAPLARI WHERE 1=1 " & Me.sFilter
                dreadercmd = .ExecuteReader
                If dreadercmd.Read Then
                    If Not IsDBNull(dreadercmd.Item("MAX_EditDate")) Then
                        ' Using >= instead of > fetches again the rows that share the latest local
                        ' edit time, and the existence check sends them to Update_Local. On an
                        ' empty local table MAX is NULL and nothing is added here, so with an
                        ' empty sFilter every fetched row is inserted directly.
                        Me.sFilter &= " AND hiz_lastup_date>=" + SQLDateTime(CDate(dreadercmd.Item("MAX_EditDate"))) + " "
                    End If
                End If
                dreadercmd.Close()
                dreadercmd.Dispose()
                .Dispose()
            End With
        End If
        With sqlcmd
            .Connection = dbConn

            ' The progress total uses the same filter as the row query, so glb_ProsesMaxRecord
            ' matches the number of rows the loop will read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM HIZMET_HESAPLARI WHERE 1=1 " & Me.sFilter
            dreader = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dreader.Read Then
                glb_ProsesMaxRecord = IfDBNull(dreader.Item("ToplamKayit"), 0)
            End If
            ' The count reader must be closed before the command is reused, because a
            ' SqlConnection without MARS allows only one open reader.
            dreader.Close()

            ' The NOLOCK table hint reads without taking shared locks, so the download does not
            ' wait on server writers but can return uncommitted rows.
            .CommandText = "SELECT hiz_RECno, hiz_RECid_DBCno,hiz_RECid_RECno,hiz_SpecRecno,hiz_iptal,hiz_fileid,hiz_hidden,hiz_kilitli, hiz_degisti,hiz_checksum,hiz_create_user,hiz_create_date,hiz_lastup_user,hiz_lastup_date,hiz_special1, hiz_special2,hiz_special3,hiz_tip,hiz_kod,hiz_isim,hiz_sat_muh_kod,hiz_sat_iade_muh_kod, hiz_mal_muh_kod,hiz_sat_mal_muh_kod,hiz_mal_yan_muh_kod,hiz_fiyat,hiz_doviz_cinsi,hiz_isk_grup,hiz_KDV  FROM HIZMET_HESAPLARI WITH (NOLOCK) WHERE 1=1 " & Me.sFilter
            If bOnlyModified = True Then
                ' Ordering by edit time, then by number, writes modified rows in the order they
                ' were changed.
                .CommandText &= "  ORDER BY hiz_lastup_date,hiz_RECno "
            Else
                .CommandText &= " ORDER BY hiz_RECno "
            End If
            dreader = .ExecuteReader

            Do While dreader.Read
                glb_ProsesActiveRecord += 1

                Me.hiz_RECno = IfDBNull(dreader.Item("hiz_RECno"), 0)
                Me.hiz_RECid_DBCno = IfDBNull(dreader.Item("hiz_RECid_DBCno"), 0)
                Me.hiz_RECid_RECno = IfDBNull(dreader.Item("hiz_RECid_RECno"), 0)
                Me.hiz_SpecRecno = IfDBNull(dreader.Item("hiz_SpecRecno"), 0)
                Me.hiz_iptal = IfDBNull(dreader.Item("hiz_iptal"), 0)
                Me.hiz_fileid = IfDBNull(dreader.Item("hiz_fileid"), 0)
                Me.hiz_hidden = IfDBNull(dreader.Item("hiz_hidden"), 0)
                Me.hiz_kilitli = IfDBNull(dreader.Item("hiz_kilitli"), 0)
                Me.hiz_degisti = IfDBNull(dreader.Item("hiz_degisti"), 0)
                Me.hiz_checksum = IfDBNull(dreader.Item("hiz_checksum"), 0)
                Me.hiz_create_user = IfDBNull(dreader.Item("hiz_create_user"), 0)
                Me.hiz_create_date = IfDBNull(dreader.Item("hiz_create_date"), DateSerial(1900, 1, 1))
                Me.hiz_lastup_user = IfDBNull(dreader.Item("hiz_lastup_user"), 0)
                Me.hiz_lastup_date = IfDBNull(dreader.Item("hiz_lastup_date"), DateSerial(1900, 1, 1))
                ' Apostrophes are already replaced on read; Insert_Local and Update_Local replace
                ' them again, which has no further effect.
                Me.hiz_special1 = Replace(IfDBNull(dreader.Item("hiz_special1"), ""), "'", " ")
                Me.hiz_special2 = Replace(IfDBNull(dreader.Item("hiz_special2"), ""), "'", " ")
                Me.hiz_special3 = Replace(IfDBNull(dreader.Item("hiz_special3"), ""), "'", " ")
                Me.hiz_tip = IfDBNull(dreader.Item("hiz_tip"), 0)
                Me.hiz_kod = Replace(IfDBNull(dreader.Item("hiz_kod"), ""), "'", " ")
                Me.hiz_isim = Replace(IfDBNull(dreader.Item("hiz_isim"), ""), "'", " ")
                Me.hiz_sat_muh_kod = Replace(IfDBNull(dreader.Item("hiz_sat_muh_kod"), ""), "'", " ")
                Me.hiz_sat_iade_muh_kod = Replace(IfDBNull(dreader.Item("hiz_sat_iade_muh_kod"), ""), "'", " ")
                Me.hiz_mal_muh_kod = Replace(IfDBNull(dreader.Item("hiz_mal_muh_kod"), ""), "'", " ")
                Me.hiz_sat_mal_muh_kod = Replace(IfDBNull(dreader.Item("hiz_sat_mal_muh_kod"), ""), "'", " ")
                Me.hiz_mal_yan_muh_kod = Replace(IfDBNull(dreader.Item("hiz_mal_yan_muh_kod"), ""), "'", " ")
                Me.hiz_fiyat = IfDBNull(dreader.Item("hiz_fiyat"), 0)
                Me.hiz_doviz_cinsi = IfDBNull(dreader.Item("hiz_doviz_cinsi"), 0)
                Me.hiz_isk_grup = Replace(IfDBNull(dreader.Item("hiz_isk_grup"), ""), "'", " ")
                Me.hiz_KDV = IfDBNull(dreader.Item("hiz_KDV"), 0)

                ' sFilter is empty only on a full reload, where the table was just emptied, or in
                ' modified mode against an empty local table with no preset filter.
                If Me.sFilter = "" Then
                    Insert_Local()
                Else
                    ' bExist stays True only when no local row has this hiz_RECno, and the row is
                    ' then inserted. A match sets it to False, and the existing row is overwritten
                    ' through Update_Local.
                    bExist = True
                    cmdLocal = New SqlCeCommand
                    With cmdLocal
                        .Connection = dbConnCE
                        .CommandText = "SELECT hiz_RECno FROM HIZMET_HESAPLARI WHERE hiz_RECno=" & CStr(Me.hiz_RECno)
                        dreadercmd = .ExecuteReader
                        If dreadercmd.Read Then
                            bExist = False
                        End If
                        dreadercmd.Close()
                        dreadercmd.Dispose()
                        .Dispose()
                    End With
                    If bExist = True Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If

                End If


                ' DoEvents lets the UI process pending events between rows, which is how
                ' glb_ProsesCanceled can change mid-loop. A cancel stops the loop after the
                ' current row is already stored.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do

            Loop

            dreader.Close()

        End With

        ' This is reached after a cancel as well, so the method still returns True.
        bRet = True
        If bFromLocal = False Then StopDBConn()

L0:
        Download_All_FromServer = bRet

    End Function
    ''' <summary>
    ''' Checks INFORMATION_SCHEMA before dropping, so calling this when the table does not exist, or
    ''' when the local connection is closed, does nothing.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dreader As SqlCeDataReader
        Dim bFound As Boolean
        Dim cmdLocal As New SqlCeCommand
        bFound = False
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='HIZMET_HESAPLARI'"
            dreader = .ExecuteReader
            If dreader.Read Then
                bFound = True
            End If
            dreader.Close()
            dreader.Dispose()
            .Dispose()
        End With

        If bFound = True Then
            cmdLocal = New SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "DROP TABLE HIZMET_HESAPLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Resets every field to the same defaults the Select methods use for NULL columns, and clears
    ''' sFilter. Unless bNoControl is True, it then creates the local table if it is missing.
    ''' bNoControl True skips all database access, and so does a closed local connection.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        Me.hiz_RECno = 0
        Me.hiz_RECid_DBCno = 0
        Me.hiz_RECid_RECno = 0
        Me.hiz_SpecRecno = 0
        Me.hiz_iptal = 0
        Me.hiz_fileid = 0
        Me.hiz_hidden = 0
        Me.hiz_kilitli = 0
        Me.hiz_degisti = 0
        Me.hiz_checksum = 0
        Me.hiz_create_user = 0
        Me.hiz_create_date = DateSerial(1900, 1, 1)
        Me.hiz_lastup_user = 0
        Me.hiz_lastup_date = DateSerial(1900, 1, 1)
        Me.hiz_special1 = ""
        Me.hiz_special2 = ""
        Me.hiz_special3 = ""
        Me.hiz_tip = 0
        Me.hiz_kod = ""
        Me.hiz_isim = ""
        Me.hiz_sat_muh_kod = ""
        Me.hiz_sat_iade_muh_kod = ""
        Me.hiz_mal_muh_kod = ""
        Me.hiz_sat_mal_muh_kod = ""
        Me.hiz_mal_yan_muh_kod = ""
        Me.hiz_fiyat = 0
        Me.hiz_doviz_cinsi = 0
        Me.hiz_isk_grup = ""
        Me.hiz_KDV = 0

        Me.sFilter = ""


        ' With bNoControl the object is built without touching the local database at all.
        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dreader As SqlCeDataReader
        Dim bFound As Boolean
        Dim cmdLocal As New SqlCeCommand
        bFound = False
        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='HIZMET_HESAPLARI'"
            dreader = .ExecuteReader
            If dreader.Read Then
                bFound = True
            End If
            dreader.Close()
            dreader.Dispose()
            .Dispose()
        End With
        cmdLocal = Nothing
        If bFound = False Then
            Me.CreateTable_Local()
        End If

    End Sub
    Public Function UploadToServerQuery() As String
        On Error GoTo L0
        Dim sEmpty As String = ""


        If Me.hiz_RECno = 0 Then

            ' The function's return variable starts as Nothing, and VB's & operator treats Nothing
            ' as an empty string, so the first concatenation starts from empty text.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO HIZMET_HESAPLARI (hiz_RECid_DBCno,hiz_RECid_RECno,hiz_SpecRecno,hiz_iptal,hiz_fileid,hiz_hidden,hiz_kilitli, hiz_degisti,hiz_checksum,hiz_create_user,hiz_create_date,hiz_lastup_user,hiz_lastup_date,hiz_special1, hiz_special2,hiz_special3,hiz_tip,hiz_kod,hiz_isim,hiz_sat_muh_kod,hiz_sat_iade_muh_kod, hiz_mal_muh_kod,hiz_sat_mal_muh_kod,hiz_mal_yan_muh_kod,hiz_fiyat,hiz_doviz_cinsi,hiz_isk_grup,hiz_KDV ) VALUES (" _
            & CStr(Me.hiz_RECid_DBCno) & "," & CStr(Me.hiz_RECid_RECno) & "," & CStr(Me.hiz_SpecRecno) & "," & CStr(Me.hiz_iptal) & "," & CStr(Me.hiz_fileid) & "," & CStr(Me.hiz_hidden) & "," & CStr(Me.hiz_kilitli) & "," & CStr(Me.hiz_degisti) & "," & CStr(Me.hiz_checksum) _
            & "," & CStr(glb_User_no) & ", " & "GETDATE()" & "," & CStr(glb_User_no) & "," & "GETDATE()" & ",'" & Replace(Trim(Me.hiz_special1), "'", " ") & "','" & Replace(Trim(Me.hiz_special2), "'", " ") & "','" & Replace(Trim(Me.hiz_special3), "'", " ") & "'," & CStr(Me.hiz_tip) & ",'" & Replace(Trim(Me.hiz_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_isim), "'", " ") & "','" & Replace(Trim(Me.hiz_sat_muh_kod), "'", " ") & "', '" & Replace(Trim(Me.hiz_sat_iade_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_mal_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_sat_mal_muh_kod), "'", " ") & "','" & Replace(Trim(Me.hiz_mal_yan_muh_kod), "'", " ") _
            & "'," & CommaToPoint(Me.hiz_fiyat) & "," & CStr(Me.hiz_doviz_cinsi) & ",'" & Replace(Trim(Me.hiz_isk_grup), "'", " ") & "'," & CStr(Me.hiz_KDV) & " )" & vbNewLine

            ' This must follow the INSERT directly in the same batch, because @@IDENTITY refers to
            ' the most recent identity value created on the connection.
            UploadToServerQuery = UploadToServerQuery & "UPDATE HIZMET_HESAPLARI SET hiz_RECid_RECno=hiz_RECno WHERE hiz_RECno=@@IDENTITY" & vbNewLine
            ' Example: if the insert produces identity 500, the caller's @hiz_RECno becomes 500
            ' after the batch runs.
            UploadToServerQuery = UploadToServerQuery & "SELECT @hiz_RECno=@@IDENTITY" & vbNewLine
        Else
            ' The update branch assigns rather than appends, so the returned text always starts
            ' with this UPDATE.
            UploadToServerQuery = "UPDATE HIZMET_HESAPLARI SET hiz_RECid_DBCno = " & CStr(Me.hiz_RECid_DBCno) & ",hiz_RECid_RECno = " & CStr(Me.hiz_RECid_RECno) & ",hiz_SpecRecno = " & CStr(Me.hiz_SpecRecno) & ",hiz_iptal = " & CStr(Me.hiz_iptal) & ",hiz_fileid = " & CStr(Me.hiz_fileid) & ",hiz_hidden = " & CStr(Me.hiz_hidden) & ",hiz_kilitli = " & CStr(Me.hiz_kilitli) & ",hiz_degisti = " & CStr(Me.hiz_degisti) & ",hiz_checksum = " & CStr(Me.hiz_checksum) & ",hiz_create_user = " & CStr(Me.hiz_create_user) & ",hiz_lastup_user = " & CStr(Me.hiz_lastup_user) & ",hiz_lastup_date = GETDATE(),hiz_special1 = '" & Replace(Trim(Me.hiz_special1), "'", " ") & "',hiz_special2 = '" & Replace(Trim(Me.hiz_special2), "'", " ") & "',hiz_special3 = '" _
            & Replace(Trim(Me.hiz_special3), "'", " ") & "',hiz_tip = " & CStr(Me.hiz_tip) & ",hiz_kod = '" & Replace(Trim(Me.hiz_kod), "'", " ") & "',hiz_isim = '" & Replace(Trim(Me.hiz_isim), "'", " ") & "',hiz_sat_muh_kod = '" & Replace(Trim(Me.hiz_sat_muh_kod), "'", " ") & "',hiz_sat_iade_muh_kod = '" & Replace(Trim(Me.hiz_sat_iade_muh_kod), "'", " ") & "',hiz_mal_muh_kod = '" & Replace(Trim(Me.hiz_mal_muh_kod), "'", " ") & "',hiz_sat_mal_muh_kod = '" & Replace(Trim(Me.hiz_sat_mal_muh_kod), "'", " ") & "',hiz_mal_yan_muh_kod = '" & Replace(Trim(Me.hiz_mal_yan_muh_kod), "'", " ") & "',hiz_fiyat = " & CommaToPoint(Me.hiz_fiyat) _
            & ",hiz_doviz_cinsi = " & CStr(Me.hiz_doviz_cinsi) & ",hiz_isk_grup = '" & Replace(Trim(Me.hiz_isk_grup), "'", " ") & "',hiz_KDV = " & CStr(Me.hiz_KDV) & " WHERE hiz_RECno = " & CStr(Me.hiz_RECno)
            ' Setting @hiz_RECno here too means the caller reads the row number from the same
            ' variable whether the row was inserted or updated.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @hiz_RECno=" & CStr(Me.hiz_RECno) & vbNewLine
        End If

        Exit Function
L0:
        MsgBox("Hata:" & Err.Number.ToString & "-" & Err.Description)
        ' On any error the caller receives an empty string instead of a partial batch.
        UploadToServerQuery = sEmpty
    End Function
End Class
