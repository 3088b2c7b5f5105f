Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' Holds one row of STOK_SATIS_FIYAT_LISTELERI in public fields and moves it between the local SQL
''' Server CE table on dbConnCE and the server table on dbConn. The *_Local methods read and write
''' the local copy keyed by sfiyat_RECno. Select_Online, UploadToServer and UploadToServerQuery work
''' against the server. Download_All_FromServer uses the fields as a cursor: it loads each server
''' row into them and then calls Insert_Local or Update_Local, so afterwards the instance holds the
''' last row read.
''' </summary>
Public Class clsSTOK_SATIS_FIYAT_LISTELERI

    ''' <summary>
    ''' Row key used by every local and server WHERE clause. Zero means no key yet: Insert_Local
    ''' then takes the local maximum plus one, and UploadToServer and UploadToServerQuery insert a
    ''' new server row instead of updating one.
    ''' </summary>
    Public sfiyat_RECno As Long = 0
    Public sfiyat_RECid_DBCno As Integer = 0
    Public sfiyat_RECid_RECno As Long = 0
    Public sfiyat_SpecRECno As Long = 0
    Public sfiyat_iptal As Long = 0
    Public sfiyat_fileid As Integer = 0
    Public sfiyat_hidden As Long = 0
    Public sfiyat_kilitli As Long = 0
    Public sfiyat_degisti As Long = 0
    Public sfiyat_checksum As Long = 0
    Public sfiyat_create_user As Integer = 0
    ''' <summary>
    ''' 1900-01-01 is also the value the Select and Download methods put here when the column is
    ''' NULL, so a NULL date and a never-set date look the same.
    ''' </summary>
    Public sfiyat_create_date As Date = DateSerial(1900, 1, 1)
    Public sfiyat_lastup_user As Integer = 0
    Public sfiyat_lastup_date As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' The three special fields and sfiyat_iskontokod map to nVARCHAR(4) columns in the local
    ''' table, and sfiyat_stokkod maps to nVARCHAR(25), so longer text will not fit there.
    ''' </summary>
    Public sfiyat_special1 As String = ""
    Public sfiyat_special2 As String = ""
    Public sfiyat_special3 As String = ""
    Public sfiyat_stokkod As String = ""
    Public sfiyat_listesirano As Long = 0
    Public sfiyat_deposirano As Long = 0
    Public sfiyat_odemeplan As Long = 0
    Public sfiyat_fiyati As Double = 0
    ''' <summary>
    ''' sfiyat_doviz and sfiyat_deg_nedeni are Byte while their columns are INT, so a stored value
    ''' outside 0 to 255 fails when it is read back into these fields.
    ''' </summary>
    Public sfiyat_doviz As Byte = 0
    Public sfiyat_iskontokod As String = ""
    Public sfiyat_deg_nedeni As Byte = 0
    Public sfiyat_primyuzdesi As Double = 0

    ''' <summary>
    ''' Exists only in the local table. No server query reads or writes it, so rows inserted during
    ''' a download carry whatever value the instance holds at that moment.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Extra WHERE text appended after "WHERE 1=1", so it must start with " AND ", for example "
    ''' AND sfiyat_listesirano = 3". Download_All_FromServer extends it for the length of the call
    ''' and then restores it.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local table. MID is the only key the schema enforces; sfiyat_RECno is a plain
    ''' INT, so the uniqueness of the key the other methods search by is up to the callers. Long
    ''' fields must also fit the 32-bit range of the INT columns to be stored.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE STOK_SATIS_FIYAT_LISTELERI(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",sfiyat_RECno INT DEFAULT 0  " & _
                ",sfiyat_RECid_DBCno INT DEFAULT 0 " & _
                ",sfiyat_RECid_RECno INT DEFAULT 0 " & _
                ",sfiyat_SpecRECno INT DEFAULT 0 " & _
                ",sfiyat_iptal INT DEFAULT 0 " & _
                ",sfiyat_fileid INT DEFAULT 0 " & _
                ",sfiyat_hidden INT DEFAULT 0 " & _
                ",sfiyat_kilitli INT DEFAULT 0  " & _
                ",sfiyat_degisti INT DEFAULT 0 " & _
                ",sfiyat_checksum INT DEFAULT 0 " & _
                ",sfiyat_create_user INT DEFAULT 0 " & _
                ",sfiyat_create_date DATETIME DEFAULT 0 " & _
                ",sfiyat_lastup_user INT DEFAULT 0 " & _
                ",sfiyat_lastup_date DATETIME DEFAULT 0 " & _
                ",sfiyat_special1 nVARCHAR(4)  DEFAULT '' " & _
                ",sfiyat_special2 nVARCHAR(4)  DEFAULT ''" & _
                ",sfiyat_special3 nVARCHAR(4)  DEFAULT ''" & _
                ",sfiyat_stokkod nVARCHAR(25)  DEFAULT ''" & _
                ",sfiyat_listesirano INT DEFAULT 0 " & _
                ",sfiyat_deposirano INT DEFAULT 0 " & _
                ",sfiyat_odemeplan INT DEFAULT 0 " & _
                ",sfiyat_fiyati FLOAT DEFAULT 0  " & _
                ",sfiyat_doviz INT DEFAULT 0 " & _
                ",sfiyat_iskontokod nVARCHAR(4)  DEFAULT ''" & _
                ",sfiyat_deg_nedeni INT DEFAULT 0 " & _
                ",sfiyat_primyuzdesi FLOAT DEFAULT 0 " & _
                ",bTransfer INT DEFAULT 0" & _
            ")"
            ' Raises an exception if the table already exists, which is why the constructor calls
            ' this only after finding the table missing.
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing

    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row. Expects dbConnCE to be open; unlike
    ''' Select_Local, it does not check the connection state.
    ''' </summary>
    Public Function Insert_Local()

        Dim cmd As New SqlCeCommand
        Dim lastID As New SqlCeCommand
        Dim cReader As SqlCeDataReader

        ' Only a zero key is replaced. Downloaded rows arrive with the server's sfiyat_RECno and
        ' keep it. Example: a local maximum of 41 gives 42. An empty table returns NULL, so the
        ' key stays 0 and the increment makes it 1.
        If Me.sfiyat_RECno = 0 Then
            With lastID
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(sfiyat_RECno) as MAXID FROM STOK_SATIS_FIYAT_LISTELERI WHERE 1=1 "
                cReader = .ExecuteReader
                If cReader.Read Then
                    If Not IsDBNull(cReader("MAXID")) Then Me.sfiyat_RECno = cReader("MAXID")
                End If
                cReader.Close()
                cReader.Dispose()
                .Dispose()
                Me.sfiyat_RECno += 1
            End With
        End If
        lastID = Nothing

        With cmd
            .Connection = dbConnCE
            ' Each text value is trimmed and any single quote becomes a space before it goes
            ' between quotes, so "A'B " is stored as "A B". The Double fields pass through
            ' CommaToPoint and the dates through SQLDateTime before they enter the SQL text.
            .CommandText = "INSERT INTO STOK_SATIS_FIYAT_LISTELERI " & _
            "(sfiyat_RECno, sfiyat_RECid_DBCno,sfiyat_RECid_RECno,sfiyat_SpecRECno,sfiyat_iptal,sfiyat_fileid," & _
            "sfiyat_hidden,sfiyat_kilitli, sfiyat_degisti,sfiyat_checksum,sfiyat_create_user,sfiyat_create_date," & _
            "sfiyat_lastup_user,sfiyat_lastup_date,sfiyat_special1, sfiyat_special2,sfiyat_special3," & _
            "sfiyat_stokkod,sfiyat_listesirano,sfiyat_deposirano,sfiyat_odemeplan,sfiyat_fiyati, sfiyat_doviz,sfiyat_iskontokod," & _
            "sfiyat_deg_nedeni,sfiyat_primyuzdesi,bTransfer" & _
            ") VALUES (" & _
                Me.sfiyat_RECno & ", " & _
                Me.sfiyat_RECid_DBCno & "," & _
                Me.sfiyat_RECid_RECno & "," & _
                Me.sfiyat_SpecRECno & "," & _
                Me.sfiyat_iptal & "," & _
                Me.sfiyat_fileid & "," & _
                Me.sfiyat_hidden & "," & _
                Me.sfiyat_kilitli & ", " & _
                Me.sfiyat_degisti & "," & _
                Me.sfiyat_checksum & "," & _
                Me.sfiyat_create_user & "," & _
                SQLDateTime(Me.sfiyat_create_date) & "," & _
                Me.sfiyat_lastup_user & "," & _
                SQLDateTime(Me.sfiyat_lastup_date) & ",'" & _
                Replace(Trim(Me.sfiyat_special1), "'", " ") & "', '" & _
                Replace(Trim(Me.sfiyat_special2), "'", " ") & "','" & _
                Replace(Trim(Me.sfiyat_special3), "'", " ") & "','" & _
                Replace(Trim(Me.sfiyat_stokkod), "'", " ") & "'," & _
                Me.sfiyat_listesirano & "," & _
                Me.sfiyat_deposirano & "," & _
                Me.sfiyat_odemeplan & "," & _
                CommaToPoint(sfiyat_fiyati) & ", " & _
                Me.sfiyat_doviz & ",'" & _
                Replace(Trim(Me.sfiyat_iskontokod), "'", " ") & "'," & _
                Me.sfiyat_deg_nedeni & "," & _
                CommaToPoint(Me.sfiyat_primyuzdesi) & "," & _
                Me.bTransfer & _
                ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing

    End Function

    ''' <summary>
    ''' Overwrites every column, including bTransfer, in each local row whose sfiyat_RECno equals
    ''' the field. If no row matches, nothing changes and no error is raised. Assigning sfiyat_RECno
    ''' to itself leaves the key as it was.
    ''' </summary>
    Public Function Update_Local()

        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE STOK_SATIS_FIYAT_LISTELERI SET " & _
                "sfiyat_RECno = " & Me.sfiyat_RECno & _
                ",sfiyat_RECid_DBCno = " & Me.sfiyat_RECid_DBCno & _
                ",sfiyat_RECid_RECno = " & Me.sfiyat_RECid_RECno & _
                ",sfiyat_SpecRECno = " & Me.sfiyat_SpecRECno & _
                ",sfiyat_iptal = " & Me.sfiyat_iptal & _
                ",sfiyat_fileid = " & Me.sfiyat_fileid & _
                ",sfiyat_hidden = " & Me.sfiyat_hidden & _
                ",sfiyat_kilitli = " & Me.sfiyat_kilitli & _
                ",sfiyat_degisti = " & Me.sfiyat_degisti & _
                ",sfiyat_checksum = " & Me.sfiyat_checksum & _
                ",sfiyat_create_user = " & Me.sfiyat_create_user & _
                ",sfiyat_create_date = " & SQLDateTime(Me.sfiyat_create_date) & _
                ",sfiyat_lastup_user = " & Me.sfiyat_lastup_user & _
                ",sfiyat_lastup_date = " & SQLDateTime(Me.sfiyat_lastup_date) & _
                ",sfiyat_special1 = '" & Replace(Trim(Me.sfiyat_special1), "'", " ") & "'" & _
                ",sfiyat_special2 = '" & Replace(Trim(Me.sfiyat_special2), "'", " ") & "'" & _
                ",sfiyat_special3 = '" & Replace(Trim(Me.sfiyat_special3), "'", " ") & "'" & _
                ",sfiyat_stokkod = '" & Replace(Trim(Me.sfiyat_stokkod), "'", " ") & "'" & _
                ",sfiyat_listesirano = " & Me.sfiyat_listesirano & _
                ",sfiyat_deposirano = " & Me.sfiyat_deposirano & _
                ",sfiyat_odemeplan = " & Me.sfiyat_odemeplan & _
                ",sfiyat_fiyati = " & CommaToPoint(sfiyat_fiyati) & _
                ",sfiyat_doviz = " & Me.sfiyat_doviz & _
                ",sfiyat_iskontokod = '" & Replace(Trim(Me.sfiyat_iskontokod), "'", " ") & "'" & _
                ",sfiyat_deg_nedeni = " & Me.sfiyat_deg_nedeni & _
                ",sfiyat_primyuzdesi = " & CommaToPoint(Me.sfiyat_primyuzdesi) & _
                " ,bTransfer = " & Me.bTransfer & _
                " WHERE sfiyat_RECno = " & Me.sfiyat_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing

    End Function

    ''' <summary>
    ''' Removes every local row with the current sfiyat_RECno. A key with no match deletes nothing.
    ''' </summary>
    Public Sub Delete_Local()

        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_RECno = " & Me.sfiyat_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' Loads the local row with the current sfiyat_RECno into the fields and returns True. Returns
    ''' False without touching any field when dbConnCE is closed or no row matches.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmd As New SqlCeCommand
        Dim cReader As SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_RECno = " & Me.sfiyat_RECno
            cReader = .ExecuteReader
            If cReader.Read Then
                ' Each NULL column falls back to the default the field is declared with, so a NULL
                ' reads back as 0, an empty string or 1900-01-01.
                Me.sfiyat_RECno = IfDBNull(cReader("sfiyat_RECno"), 0)
                Me.sfiyat_RECid_DBCno = IfDBNull(cReader("sfiyat_RECid_DBCno"), 0)
                Me.sfiyat_RECid_RECno = IfDBNull(cReader("sfiyat_RECid_RECno"), 0)
                Me.sfiyat_SpecRECno = IfDBNull(cReader("sfiyat_SpecRECno"), 0)
                Me.sfiyat_iptal = IfDBNull(cReader("sfiyat_iptal"), 0)
                Me.sfiyat_fileid = IfDBNull(cReader("sfiyat_fileid"), 0)
                Me.sfiyat_hidden = IfDBNull(cReader("sfiyat_hidden"), 0)
                Me.sfiyat_kilitli = IfDBNull(cReader("sfiyat_kilitli"), 0)
                Me.sfiyat_degisti = IfDBNull(cReader("sfiyat_degisti"), 0)
                Me.sfiyat_checksum = IfDBNull(cReader("sfiyat_checksum"), 0)
                Me.sfiyat_create_user = IfDBNull(cReader("sfiyat_create_user"), 0)
                Me.sfiyat_create_date = IfDBNull(cReader("sfiyat_create_date"), DateSerial(1900, 1, 1))
                Me.sfiyat_lastup_user = IfDBNull(cReader("sfiyat_lastup_user"), 0)
                Me.sfiyat_lastup_date = IfDBNull(cReader("sfiyat_lastup_date"), DateSerial(1900, 1, 1))
                Me.sfiyat_special1 = IfDBNull(cReader("sfiyat_special1"), "")
                Me.sfiyat_special2 = IfDBNull(cReader("sfiyat_special2"), "")
                Me.sfiyat_special3 = IfDBNull(cReader("sfiyat_special3"), "")
                Me.sfiyat_stokkod = IfDBNull(cReader("sfiyat_stokkod"), "")
                Me.sfiyat_listesirano = IfDBNull(cReader("sfiyat_listesirano"), 0)
                Me.sfiyat_deposirano = IfDBNull(cReader("sfiyat_deposirano"), 0)
                Me.sfiyat_odemeplan = IfDBNull(cReader("sfiyat_odemeplan"), 0)
                Me.sfiyat_fiyati = IfDBNull(cReader("sfiyat_fiyati"), 0)
                Me.sfiyat_doviz = IfDBNull(cReader("sfiyat_doviz"), 0)
                Me.sfiyat_iskontokod = IfDBNull(cReader("sfiyat_iskontokod"), "")
                Me.sfiyat_deg_nedeni = IfDBNull(cReader("sfiyat_deg_nedeni"), 0)
                Me.sfiyat_primyuzdesi = IfDBNull(cReader("sfiyat_primyuzdesi"), 0)
                Me.bTransfer = cReader("bTransfer")
                Select_Local = True
            End If
            cReader.Close()
            cReader.Dispose()
            .Dispose()
        End With
        cmd = Nothing

    End Function

    ''' <summary>
    ''' Reads the server row with the current sfiyat_RECno into the fields. bTransfer is not
    ''' selected, so it keeps its value. If dbConn was closed, this opens it through StartDBConn and
    ''' closes it again afterwards; an already open connection is left open. If the connection
    ''' cannot be made, it shows a message and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim cmd As New SqlCommand
        Dim cReader As SqlDataReader
        Select_Online = False
        Dim bWasConnected As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bWasConnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasConnected = True
        End If

        With cmd
            .Connection = dbConn
            .CommandText = "SELECT sfiyat_RECno, sfiyat_RECid_DBCno,sfiyat_RECid_RECno,sfiyat_SpecRECno,sfiyat_iptal," & _
            "sfiyat_fileid,sfiyat_hidden,sfiyat_kilitli, sfiyat_degisti,sfiyat_checksum,sfiyat_create_user," & _
            "sfiyat_create_date,sfiyat_lastup_user,sfiyat_lastup_date,sfiyat_special1, sfiyat_special2,sfiyat_special3," & _
            "sfiyat_stokkod,sfiyat_listesirano,sfiyat_deposirano,sfiyat_odemeplan,sfiyat_fiyati, sfiyat_doviz,sfiyat_iskontokod," & _
            "sfiyat_deg_nedeni,sfiyat_primyuzdesi " & _
                "FROM STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_RECno = " & Me.sfiyat_RECno
            cReader = .ExecuteReader
            ' When no row matches, the fields keep their previous values and the result stays
            ' False.
            If cReader.Read Then
                Me.sfiyat_RECno = IfDBNull(cReader("sfiyat_RECno"), 0)
                Me.sfiyat_RECid_DBCno = IfDBNull(cReader("sfiyat_RECid_DBCno"), 0)
                Me.sfiyat_RECid_RECno = IfDBNull(cReader("sfiyat_RECid_RECno"), 0)
                Me.sfiyat_SpecRECno = IfDBNull(cReader("sfiyat_SpecRECno"), 0)
                Me.sfiyat_iptal = IfDBNull(cReader("sfiyat_iptal"), 0)
                Me.sfiyat_fileid = IfDBNull(cReader("sfiyat_fileid"), 0)
                Me.sfiyat_hidden = IfDBNull(cReader("sfiyat_hidden"), 0)
                Me.sfiyat_kilitli = IfDBNull(cReader("sfiyat_kilitli"), 0)
                Me.sfiyat_degisti = IfDBNull(cReader("sfiyat_degisti"), 0)
                Me.sfiyat_checksum = IfDBNull(cReader("sfiyat_checksum"), 0)
                Me.sfiyat_create_user = IfDBNull(cReader("sfiyat_create_user"), 0)
                Me.sfiyat_create_date = IfDBNull(cReader("sfiyat_create_date"), DateSerial(1900, 1, 1))
                Me.sfiyat_lastup_user = IfDBNull(cReader("sfiyat_lastup_user"), 0)
                Me.sfiyat_lastup_date = IfDBNull(cReader("sfiyat_lastup_date"), DateSerial(1900, 1, 1))
                Me.sfiyat_special1 = IfDBNull(cReader("sfiyat_special1"), "")
                Me.sfiyat_special2 = IfDBNull(cReader("sfiyat_special2"), "")
                Me.sfiyat_special3 = IfDBNull(cReader("sfiyat_special3"), "")
                Me.sfiyat_stokkod = IfDBNull(cReader("sfiyat_stokkod"), "")
                Me.sfiyat_listesirano = IfDBNull(cReader("sfiyat_listesirano"), 0)
                Me.sfiyat_deposirano = IfDBNull(cReader("sfiyat_deposirano"), 0)
                Me.sfiyat_odemeplan = IfDBNull(cReader("sfiyat_odemeplan"), 0)
                Me.sfiyat_fiyati = IfDBNull(cReader("sfiyat_fiyati"), 0)
                Me.sfiyat_doviz = IfDBNull(cReader("sfiyat_doviz"), 0)
                Me.sfiyat_iskontokod = IfDBNull(cReader("sfiyat_iskontokod"), "")
                Me.sfiyat_deg_nedeni = IfDBNull(cReader("sfiyat_deg_nedeni"), 0)
                Me.sfiyat_primyuzdesi = IfDBNull(cReader("sfiyat_primyuzdesi"), 0)
                Select_Online = True
            End If
            cReader.Close()

            ' Closed only when this call opened it, so a caller that already held the connection
            ' keeps it open.
            If Not bWasConnected Then StopDBConn()
        End With
        cmd = Nothing

    End Function

    ''' <summary>
    ''' Sends the fields to the server inside the caller's transaction: it inserts when sfiyat_RECno
    ''' is 0 and updates otherwise. The method neither commits nor rolls back, and ADO.NET requires
    ''' trans to belong to the connection the command uses. Returns True on success; any runtime
    ''' error jumps to UploadError, which returns False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean

        On Error GoTo UploadError

        Dim bWasConnected As Boolean
        Dim bInsertStatus As Boolean
        Dim cmd As New SqlCommand
        Dim cReader As SqlDataReader

        UploadToServer = False

        ' The local connection is not used below, but it must be open; otherwise the method shows
        ' a message and returns False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bWasConnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasConnected = True
        End If

        With cmd
            .Connection = dbConn
            .Transaction = trans

            ' A zero key means the row has not yet been given a server key, so it takes the insert
            ' path.
            bInsertStatus = True
            If Me.sfiyat_RECno = 0 Then
                bInsertStatus = True
            Else
                bInsertStatus = False
            End If

            If bInsertStatus = True Then

                With cmd
                    ' The insert leaves out sfiyat_RECno so the server assigns it. It records
                    ' glb_User_no and GETDATE() as both creator and last updater, ignoring the
                    ' field values for those four columns.
                    .CommandText = "INSERT INTO STOK_SATIS_FIYAT_LISTELERI " & _
                                "(sfiyat_RECid_DBCno,sfiyat_RECid_RECno,sfiyat_SpecRECno,sfiyat_iptal,sfiyat_fileid," & _
                                "sfiyat_hidden,sfiyat_kilitli, sfiyat_degisti,sfiyat_checksum,sfiyat_create_user,sfiyat_create_date," & _
                                "sfiyat_lastup_user,sfiyat_lastup_date,sfiyat_special1, sfiyat_special2,sfiyat_special3," & _
                                "sfiyat_stokkod,sfiyat_listesirano,sfiyat_deposirano,sfiyat_odemeplan,sfiyat_fiyati, sfiyat_doviz,sfiyat_iskontokod," & _
                                "sfiyat_deg_nedeni,sfiyat_primyuzdesi " & _
                                ") VALUES (" & _
                                    Me.sfiyat_RECid_DBCno & "," & _
                                    Me.sfiyat_RECid_RECno & "," & _
                                    Me.sfiyat_SpecRECno & "," & _
                                    Me.sfiyat_iptal & "," & _
                                    Me.sfiyat_fileid & "," & _
                                    Me.sfiyat_hidden & "," & _
                                    Me.sfiyat_kilitli & "," & _
                                    Me.sfiyat_degisti & "," & _
                                    Me.sfiyat_checksum & "," & _
                                    glb_User_no & ", GETDATE()," & _
                                    glb_User_no & ",GETDATE(),'" & _
                                    Replace(Trim(Me.sfiyat_special1), "'", " ") & "','" & _
                                    Replace(Trim(Me.sfiyat_special2), "'", " ") & "','" & _
                                    Replace(Trim(Me.sfiyat_special3), "'", " ") & "','" & _
                                    Replace(Trim(Me.sfiyat_stokkod), "'", " ") & "'," & _
                                    Me.sfiyat_listesirano & "," & _
                                    Me.sfiyat_deposirano & "," & _
                                    Me.sfiyat_odemeplan & ", " & _
                                    CommaToPoint(sfiyat_fiyati) & "," & _
                                    Me.sfiyat_doviz & ",'" & _
                                    Replace(Trim(Me.sfiyat_iskontokod), "'", " ") & "'," & _
                                    Me.sfiyat_deg_nedeni & "," & _
                                    CommaToPoint(sfiyat_primyuzdesi) & " )"
                    .ExecuteNonQuery()
                End With

                With cmd
                    ' The code treats sfiyat_RECno as the identity column. @@IDENTITY, read on the
                    ' same connection right after the insert, selects the new row, whose
                    ' sfiyat_RECid_RECno is then set to its own key. The key is then copied back
                    ' into sfiyat_RECno, so the instance now refers to the server row.
                    .CommandText = "UPDATE STOK_SATIS_FIYAT_LISTELERI SET sfiyat_RECid_RECno=sfiyat_RECno " & _
                                    "WHERE sfiyat_RECno=@@IDENTITY"
                    .ExecuteNonQuery()
                    .CommandText = "select @@IDENTITY as RECid"
                    cReader = .ExecuteReader
                    If cReader.Read Then Me.sfiyat_RECno = cReader("RECid")
                    cReader.Close()
                End With

            Else

                With cmd
                    ' The update leaves sfiyat_create_date untouched and sets sfiyat_lastup_date
                    ' to the server's GETDATE(). It takes sfiyat_lastup_user from the field, not
                    ' from glb_User_no.
                    .CommandText = "UPDATE STOK_SATIS_FIYAT_LISTELERI SET " & _
                        "sfiyat_RECid_DBCno = " & Me.sfiyat_RECid_DBCno & _
                        ",sfiyat_RECid_RECno = " & Me.sfiyat_RECid_RECno & _
                        ",sfiyat_SpecRECno = " & Me.sfiyat_SpecRECno & _
                        ",sfiyat_iptal = " & Me.sfiyat_iptal & _
                        ",sfiyat_fileid = " & Me.sfiyat_fileid & _
                        ",sfiyat_hidden = " & Me.sfiyat_hidden & _
                        ",sfiyat_kilitli = " & Me.sfiyat_kilitli & _
                        ",sfiyat_degisti = " & Me.sfiyat_degisti & _
                        ",sfiyat_checksum = " & Me.sfiyat_checksum & _
                        ",sfiyat_create_user = " & Me.sfiyat_create_user & _
                        ",sfiyat_lastup_user = " & Me.sfiyat_lastup_user & _
                        ",sfiyat_lastup_date = GETDATE()" & _
                        ",sfiyat_special1 = '" & Replace(Trim(Me.sfiyat_special1), "'", " ") & "'" & _
                        ",sfiyat_special2 = '" & Replace(Trim(Me.sfiyat_special2), "'", " ") & "'" & _
                        ",sfiyat_special3 = '" & Replace(Trim(Me.sfiyat_special3), "'", " ") & "'" & _
                        ",sfiyat_stokkod = '" & Replace(Trim(Me.sfiyat_stokkod), "'", " ") & "'" & _
                        ",sfiyat_listesirano = " & Me.sfiyat_listesirano & _
                        ",sfiyat_deposirano = " & Me.sfiyat_deposirano & _
                        ",sfiyat_odemeplan = " & Me.sfiyat_odemeplan & _
                        ",sfiyat_fiyati = " & CommaToPoint(sfiyat_fiyati) & _
                        ",sfiyat_doviz = " & Me.sfiyat_doviz & _
                        ",sfiyat_iskontokod = '" & Replace(Trim(Me.sfiyat_iskontokod), "'", " ") & "'" & _
                        ",sfiyat_deg_nedeni = " & Me.sfiyat_deg_nedeni & _
                        ",sfiyat_primyuzdesi = " & CommaToPoint(sfiyat_primyuzdesi) & _
                        " WHERE sfiyat_RECno = " & Me.sfiyat_RECno
                    .ExecuteNonQuery()
                End With

            End If

            If Not bWasConnected Then StopDBConn()
        End With
        cmd = Nothing

        UploadToServer = True
        Exit Function

' Closes a reader left open by the failed step, and closes the connection if this call opened it.
' The transaction is left for the caller to roll back.
UploadError:
        UploadToServer = False
        If cReader IsNot Nothing AndAlso Not cReader.IsClosed Then cReader.Close()
        If Not bWasConnected AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table and returns True once the loop ends, including when
    ''' glb_ProsesCanceled stops it early. With both flags False, it empties the local table and
    ''' reloads everything. With bKaldigiYerdenDevanEt, it keeps local rows and fetches only keys
    ''' above the local maximum. With bOnlyModified, it fetches rows changed since the newest local
    ''' sfiyat_lastup_date and inserts or updates each one.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        Dim bWasConnected As Boolean
        Dim bRecordFound As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim cLocalCmd As New SqlServerCe.SqlCeCommand
        Dim cLocalRead As New SqlCeCommand
        Dim cReader As SqlClient.SqlDataReader
        Dim cReadLocal As SqlCeDataReader
        ' sFilter is widened below and put back in the Finally block, so the caller's filter
        ' survives a call that reaches the loop.
        Dim sOldFilter As String = Me.sFilter

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bWasConnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasConnected = True
        End If

        If Not bOnlyModified Then
            With cLocalCmd
                .Connection = dbConnCE
                If Not bKaldigiYerdenDevanEt Then
                    ' A full reload starts from an empty local table, so when no filter is set
                    ' each row below can be inserted without a lookup.
                    .CommandText = "DELETE FROM STOK_SATIS_FIYAT_LISTELERI"
                    .ExecuteNonQuery()
                Else
                    ' Example: a local maximum of 120 appends " AND sfiyat_RECno > 120", and an
                    ' empty table gives "> 0". Because full and resumed downloads are ordered by
                    ' sfiyat_RECno, the rows already stored locally are those with the lowest
                    ' keys.
                    .CommandText = "SELECT MAX(sfiyat_RECno) as MAX_RECno FROM STOK_SATIS_FIYAT_LISTELERI WHERE 1=1 "
                    cReadLocal = .ExecuteReader
                    If cReadLocal.Read Then
                        Me.sFilter = Me.sFilter & " AND sfiyat_RECno > " & IfDBNull(cReadLocal("MAX_RECno"), 0)
                    End If
                    cReadLocal.Close()
                    cReadLocal.Dispose()
                End If
                .Dispose()
            End With
        Else
            With cLocalRead
                .Connection = dbConnCE
                ' The caller's filter is applied to the local table here and to the server table
                ' below, so it may name only columns present in both. The condition uses >=, so
                ' rows stamped with exactly the newest local time are fetched again and go through
                ' the update path.
                .CommandText = "SELECT MAX(sfiyat_lastup_date) as MAX_EditDate FROM STOK_SATIS_FIYAT_LISTELERI WHERE 1=1 " & _
                    sFilter
                cReadLocal = .ExecuteReader
                If cReadLocal.Read Then
                    If Not IsDBNull(cReadLocal("MAX_EditDate")) Then
                        sFilter += " AND sfiyat_lastup_date>=" & SQLDateTime(cReadLocal("MAX_EditDate")) & " "
                    End If
                End If
                cReadLocal.Close()
                cReadLocal.Dispose()
                .Dispose()
            End With
        End If

        With cmd
            .Connection = dbConn
            ' The COUNT uses the same filter as the row query, so glb_ProsesMaxRecord is the total
            ' that glb_ProsesActiveRecord counts toward as rows are processed.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_SATIS_FIYAT_LISTELERI WHERE 1=1 " & _
                Me.sFilter
            cReader = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If cReader.Read Then
                glb_ProsesMaxRecord = IfDBNull(cReader("ToplamKayit"), 0)
            End If
            cReader.Close()
            ' WITH (NOLOCK) reads without taking shared locks, so it can return rows from server
            ' transactions that are not yet committed.
            .CommandText = "SELECT sfiyat_RECno, sfiyat_RECid_DBCno,sfiyat_RECid_RECno,sfiyat_SpecRECno,sfiyat_iptal," & _
            "sfiyat_fileid,sfiyat_hidden,sfiyat_kilitli, sfiyat_degisti,sfiyat_checksum,sfiyat_create_user," & _
            "sfiyat_create_date,sfiyat_lastup_user,sfiyat_lastup_date,sfiyat_special1, sfiyat_special2,sfiyat_special3," & _
            "sfiyat_stokkod,sfiyat_listesirano,sfiyat_deposirano,sfiyat_odemeplan,sfiyat_fiyati, sfiyat_doviz,sfiyat_iskontokod," & _
            "sfiyat_deg_nedeni,sfiyat_primyuzdesi " & _
                                "FROM STOK_SATIS_FIYAT_LISTELERI WITH (NOLOCK) WHERE 1=1 " & Me.sFilter
            ' In modified mode the oldest changes come first, with ties broken by key, so a
            ' cancelled run has saved the oldest changes.
            If bOnlyModified Then
                .CommandText = .CommandText & "  ORDER BY sfiyat_lastup_date,sfiyat_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY sfiyat_RECno "
            End If
            cReader = .ExecuteReader
            Try
            While cReader.Read
                glb_ProsesActiveRecord += 1

                Me.sfiyat_RECno = IfDBNull(cReader("sfiyat_RECno"), 0)
                Me.sfiyat_RECid_DBCno = IfDBNull(cReader("sfiyat_RECid_DBCno"), 0)
                Me.sfiyat_RECid_RECno = IfDBNull(cReader("sfiyat_RECid_RECno"), 0)
                Me.sfiyat_SpecRECno = IfDBNull(cReader("sfiyat_SpecRECno"), 0)
                Me.sfiyat_iptal = IfDBNull(cReader("sfiyat_iptal"), 0)
                Me.sfiyat_fileid = IfDBNull(cReader("sfiyat_fileid"), 0)
                Me.sfiyat_hidden = IfDBNull(cReader("sfiyat_hidden"), 0)
                Me.sfiyat_kilitli = IfDBNull(cReader("sfiyat_kilitli"), 0)
                Me.sfiyat_degisti = IfDBNull(cReader("sfiyat_degisti"), 0)
                Me.sfiyat_checksum = IfDBNull(cReader("sfiyat_checksum"), 0)
                Me.sfiyat_create_user = IfDBNull(cReader("sfiyat_create_user"), 0)
                Me.sfiyat_create_date = IfDBNull(cReader("sfiyat_create_date"), DateSerial(1900, 1, 1))
                Me.sfiyat_lastup_user = IfDBNull(cReader("sfiyat_lastup_user"), 0)
                Me.sfiyat_lastup_date = IfDBNull(cReader("sfiyat_lastup_date"), DateSerial(1900, 1, 1))
                ' Single quotes in text are turned into spaces as the rows arrive; Insert_Local
                ' and Update_Local do the same again when they write.
                Me.sfiyat_special1 = Replace(IfDBNull(cReader("sfiyat_special1"), ""), "'", " ")
                Me.sfiyat_special2 = Replace(IfDBNull(cReader("sfiyat_special2"), ""), "'", " ")
                Me.sfiyat_special3 = Replace(IfDBNull(cReader("sfiyat_special3"), ""), "'", " ")
                Me.sfiyat_stokkod = Replace(IfDBNull(cReader("sfiyat_stokkod"), ""), "'", " ")
                Me.sfiyat_listesirano = IfDBNull(cReader("sfiyat_listesirano"), 0)
                Me.sfiyat_deposirano = IfDBNull(cReader("sfiyat_deposirano"), 0)
                Me.sfiyat_odemeplan = IfDBNull(cReader("sfiyat_odemeplan"), 0)
                Me.sfiyat_fiyati = IfDBNull(cReader("sfiyat_fiyati"), 0)
                Me.sfiyat_doviz = IfDBNull(cReader("sfiyat_doviz"), 0)
                Me.sfiyat_iskontokod = Replace(IfDBNull(cReader("sfiyat_iskontokod"), ""), "'", " ")
                Me.sfiyat_deg_nedeni = IfDBNull(cReader("sfiyat_deg_nedeni"), 0)
                Me.sfiyat_primyuzdesi = IfDBNull(cReader("sfiyat_primyuzdesi"), 0)

                ' A direct insert is used when the local table was emptied and no filter is set,
                ' or when resuming, where the key filter already excludes local keys. Every other
                ' case, including a full reload with a caller filter, looks the key up first.
                If (Me.sFilter = "") Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    Me.Insert_Local()
                Else
                    ' bRecordFound starts True and is cleared when the local lookup returns a row.
                    ' So True here means the key is absent locally and the row is inserted;
                    ' otherwise the existing row is updated.
                    bRecordFound = True
                    cLocalCmd = New SqlCeCommand
                    With cLocalCmd
                        .Connection = dbConnCE
                        .CommandText = "SELECT sfiyat_RECno FROM STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_RECno=" & Me.sfiyat_RECno
                        cReadLocal = .ExecuteReader
                        If cReadLocal.Read Then
                            bRecordFound = False
                        End If
                        cReadLocal.Close()
                        cReadLocal.Dispose()
                        .Dispose()
                    End With
                    If bRecordFound Then
                        Me.Insert_Local()
                    Else
                        Me.Update_Local()
                    End If
                End If
                ' Lets the UI process pending events during a long download. If glb_ProsesCanceled
                ' has been set meanwhile, the loop stops after the current row has been saved.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled = True Then Exit While
            End While
            Download_All_FromServer = True
            Finally
                cReader.Close()
                If Not bWasConnected Then StopDBConn()
                Me.sFilter = sOldFilter
            End Try
        End With
        cmd = Nothing

    End Function

    ''' <summary>
    ''' Drops the local table if it exists and does nothing when dbConnCE is closed. The next
    ''' instance created with bNoControl False recreates the table empty.
    ''' </summary>
    Public Sub DropTable()

        Dim cmd As New SqlCeCommand
        Dim cReader As SqlCeDataReader
        Dim bTableExists As Boolean

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        With cmd
            bTableExists = False
            .Connection = dbConnCE
            ' The INFORMATION_SCHEMA.TABLES query returns a row only when the table exists, so
            ' DROP TABLE is never run against a missing table, which would raise an error.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_SATIS_FIYAT_LISTELERI'"
            cReader = .ExecuteReader
            If cReader.Read Then bTableExists = True
            cReader.Close()
            cReader.Dispose()
            .Dispose()
        End With
        cmd = Nothing

        If bTableExists = True Then

            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_SATIS_FIYAT_LISTELERI"
                .ExecuteNonQuery()
                .Dispose()
            End With
            cmd = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Unless bNoControl is True, makes sure the local table exists, creating it when it is
    ''' missing, so later *_Local calls find it. If dbConnCE is closed, nothing is checked and
    ''' creation is left to a later instance.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmd As New SqlCeCommand
        Dim cReader As SqlCeDataReader
        Dim bTableExists As Boolean

        With cmd
            bTableExists = False
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_SATIS_FIYAT_LISTELERI'"
            cReader = .ExecuteReader
            If cReader.Read Then bTableExists = True
            cReader.Close()
            cReader.Dispose()
            .Dispose()
        End With
        cmd = Nothing

        If bTableExists = False Then
            Me.CreateTable_Local()
        End If

    End Sub

    Public Function UploadToServerQuery() As String

        On Error GoTo UploadToServerQueryError

        Dim lSQL As String
        lSQL = ""

        If Me.sfiyat_RECno = 0 Then
            lSQL = "INSERT INTO STOK_SATIS_FIYAT_LISTELERI " & _
                        "(sfiyat_RECid_DBCno,sfiyat_RECid_RECno,sfiyat_SpecRECno,sfiyat_iptal,sfiyat_fileid," & _
                        "sfiyat_hidden,sfiyat_kilitli, sfiyat_degisti,sfiyat_checksum,sfiyat_create_user,sfiyat_create_date," & _
                        "sfiyat_lastup_user,sfiyat_lastup_date,sfiyat_special1, sfiyat_special2,sfiyat_special3," & _
                        "sfiyat_stokkod,sfiyat_listesirano,sfiyat_deposirano,sfiyat_odemeplan,sfiyat_fiyati, sfiyat_doviz,sfiyat_iskontokod," & _
                        "sfiyat_deg_nedeni,sfiyat_primyuzdesi " & _
                        ") VALUES (" & _
                            Me.sfiyat_RECid_DBCno & "," & _
                            Me.sfiyat_RECid_RECno & "," & _
                            Me.sfiyat_SpecRECno & "," & _
                            Me.sfiyat_iptal & "," & _
                            Me.sfiyat_fileid & "," & _
                            Me.sfiyat_hidden & "," & _
                            Me.sfiyat_kilitli & "," & _
                            Me.sfiyat_degisti & "," & _
                            Me.sfiyat_checksum & "," & _
                            glb_User_no & ", GETDATE()," & _
                            glb_User_no & ",GETDATE(),'" & _
                            Replace(Trim(Me.sfiyat_special1), "'", " ") & "','" & _
                            Replace(Trim(Me.sfiyat_special2), "'", " ") & "','" & _
                            Replace(Trim(Me.sfiyat_special3), "'", " ") & "','" & _
                            Replace(Trim(Me.sfiyat_stokkod), "'", " ") & "'," & _
                            Me.sfiyat_listesirano & "," & _
                            Me.sfiyat_deposirano & "," & _
                            Me.sfiyat_odemeplan & ", " & _
                            CommaToPoint(sfiyat_fiyati) & "," & _
                            Me.sfiyat_doviz & ",'" & _
                            Replace(Trim(Me.sfiyat_iskontokod), "'", " ") & "'," & _
                            Me.sfiyat_deg_nedeni & "," & _
                            CommaToPoint(sfiyat_primyuzdesi) & " )" & vbCrLf
            ' In the insert case the key comes from @@IDENTITY right after the insert, as in
            ' UploadToServer. The statements are separated by line breaks.
            lSQL = lSQL & "UPDATE STOK_SATIS_FIYAT_LISTELERI SET sfiyat_RECid_RECno=sfiyat_RECno WHERE sfiyat_RECno=@@IDENTITY" & vbCrLf
            lSQL = lSQL & "SELECT @sfiyat_RECno=@@IDENTITY" & vbCrLf
        Else
            lSQL = "UPDATE STOK_SATIS_FIYAT_LISTELERI SET " & _
                "sfiyat_RECid_DBCno = " & Me.sfiyat_RECid_DBCno & _
                ",sfiyat_RECid_RECno = " & Me.sfiyat_RECid_RECno & _
                ",sfiyat_SpecRECno = " & Me.sfiyat_SpecRECno & _
                ",sfiyat_iptal = " & Me.sfiyat_iptal & _
                ",sfiyat_fileid = " & Me.sfiyat_fileid & _
                ",sfiyat_hidden = " & Me.sfiyat_hidden & _
                ",sfiyat_kilitli = " & Me.sfiyat_kilitli & _
                ",sfiyat_degisti = " & Me.sfiyat_degisti & _
                ",sfiyat_checksum = " & Me.sfiyat_checksum & _
                ",sfiyat_create_user = " & Me.sfiyat_create_user & _
                ",sfiyat_lastup_user = " & Me.sfiyat_lastup_user & _
                ",sfiyat_lastup_date = GETDATE()" & _
                ",sfiyat_special1 = '" & Replace(Trim(Me.sfiyat_special1), "'", " ") & "'" & _
                ",sfiyat_special2 = '" & Replace(Trim(Me.sfiyat_special2), "'", " ") & "'" & _
                ",sfiyat_special3 = '" & Replace(Trim(Me.sfiyat_special3), "'", " ") & "'" & _
                ",sfiyat_stokkod = '" & Replace(Trim(Me.sfiyat_stokkod), "'", " ") & "'" & _
                ",sfiyat_listesirano = " & Me.sfiyat_listesirano & _
                ",sfiyat_deposirano = " & Me.sfiyat_deposirano & _
                ",sfiyat_odemeplan = " & Me.sfiyat_odemeplan & _
                ",sfiyat_fiyati = " & CommaToPoint(sfiyat_fiyati) & _
                ",sfiyat_doviz = " & Me.sfiyat_doviz & _
                ",sfiyat_iskontokod = '" & Replace(Trim(Me.sfiyat_iskontokod), "'", " ") & "'" & _
                ",sfiyat_deg_nedeni = " & Me.sfiyat_deg_nedeni & _
                ",sfiyat_primyuzdesi = " & CommaToPoint(sfiyat_primyuzdesi) & _
                " WHERE sfiyat_RECno = " & Me.sfiyat_RECno
            ' In the update case the key is already known, so it is assigned as a literal; a key
            ' of 57 gives "SELECT @sfiyat_RECno=57".
            lSQL = lSQL & vbCrLf & "SELECT @sfiyat_RECno=" & Me.sfiyat_RECno & vbCrLf
        End If

        UploadToServerQuery = lSQL

        Exit Function

' Any error shows a message and returns an empty string, which holds no statement.
UploadToServerQueryError:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        UploadToServerQuery = ""

    End Function

End Class
