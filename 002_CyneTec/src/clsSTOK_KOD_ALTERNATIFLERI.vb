Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Imports Microsoft
Imports System.Data
Imports System

''' <summary>
''' Maps one row of the STOK_KOD_ALTERNATIFLERI table onto public fields and moves it between a
''' local SQL Server Compact database (dbConnCE) and a remote SQL Server (dbConn). The constructor
''' makes sure the local table exists. The local methods build SQL text from the current field
''' values and find rows by sak_RECNo. The select methods copy a row back into the fields, and
''' UploadToServer pushes the fields to the server. Download_All_FromServer streams server rows
''' through the same fields and writes each one locally with Insert_Local or Update_Local, so it
''' overwrites whatever the instance held before. sFilter is shared state that is appended to WHERE
''' clauses; the incremental download extends it for its own use and restores it afterwards.
''' </summary>
Public Class clsSTOK_KOD_ALTERNATIFLERI
    ''' <summary>
    ''' sak_RECNo is the key in every WHERE clause, locally and on the server. A value of 0 means no
    ''' number is assigned yet: Insert_Local then assigns local MAX+1, and UploadToServer inserts
    ''' instead of updating.
    ''' </summary>
    Public sak_RECNo As Long = 0
    Public sak_RECid_DBCno As Int32 = 0
    Public sak_RECid_RECno As Long = 0
    Public sak_SpecRECno As Long = 0
    Public sak_iptal As Long = 0
    Public sak_fileid As Int32 = 0
    Public sak_hidden As Long = 0
    Public sak_kilitli As Long = 0
    Public sak_degisti As Long = 0
    Public sak_checksum As Long = 0
    Public sak_create_user As Int32 = 0
    ''' <summary>
    ''' The date 1900-01-01 is the starting value and also the fallback used when a row's date
    ''' column is null in the select and download methods.
    ''' </summary>
    Public sak_create_date As Date = DateSerial(1900, 1, 1)
    Public sak_lastup_user As Int32 = 0
    Public sak_lastup_date As Date = DateSerial(1900, 1, 1)
    Public sak_special1 As String = ""
    Public sak_special2 As String = ""
    Public sak_special3 As String = ""
    Public sak_altgrupno As Int32 = 0
    Public sak_altalanno As Int32 = 0
    Public sak_altkodu As String = ""
    Public sak_altaciklama As String = ""

    ''' <summary>
    ''' bTransfer is written to and read from the local table only. The server queries never select
    ''' or send it, so a downloaded row is stored with whatever value this field already holds.
    ''' </summary>
    Public bTransfer As Long


    ''' <summary>
    ''' sFilter is raw SQL appended right after "WHERE 1=1", so it must be empty or start with AND.
    ''' It is applied to both the local and the server tables, so it may only use columns that exist
    ''' in both.
    ''' </summary>
    Public sFilter As String = ""
  
    ''' <summary>
    ''' Creates the local table. The constructor calls it only after INFORMATION_SCHEMA shows the
    ''' table is absent. The MID identity column exists only locally; no method here reads or keys
    ''' on it, because they all use sak_RECNo. Long fields are stored in INT columns. Text columns
    ''' are limited to 4 characters for special1-3, 25 for sak_altkodu and 50 for sak_altaciklama.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdDb As New SqlCeCommand
        With cmdDb
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE STOK_KOD_ALTERNATIFLERI(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                            ",sak_RECNo INT DEFAULT 0 " & _
 " ,sak_RECid_DBCno INT DEFAULT 0 " & _
 ",sak_RECid_RECno INT DEFAULT 0 " & _
",sak_SpecRECno INT DEFAULT 0 " & _
",sak_iptal INT DEFAULT 0 " & _
",sak_fileid INT DEFAULT 0 " & _
",sak_hidden INT DEFAULT 0 " & _
",sak_kilitli INT DEFAULT 0 " & _
 " ,sak_degisti INT DEFAULT 0 " & _
",sak_checksum INT DEFAULT 0 " & _
",sak_create_user INT DEFAULT 0 " & _
",sak_create_date DATETIME DEFAULT 0 " & _
",sak_lastup_user INT DEFAULT 0 " & _
",sak_lastup_date DATETIME DEFAULT 0 " & _
",sak_special1 nVARCHAR(4)  DEFAULT '' " & _
",sak_special2 nVARCHAR(4)  DEFAULT ''" & _
",sak_special3 nVARCHAR(4)  DEFAULT ''" & _
       ",sak_altgrupno INT DEFAULT 0 " & _
             ",sak_altalanno INT DEFAULT 0 " & _
       ",sak_altkodu nVARCHAR(25)  DEFAULT ''" & _
            ",sak_altaciklama nVARCHAR(50)  DEFAULT ''" & _
         ",bTransfer INT DEFAULT 0" & _
             ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row and returns Nothing. Rows coming from
    ''' Download_All_FromServer already carry the server's sak_RECNo, so they keep it. Only a zero
    ''' key is replaced by a locally generated one.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdDb As New SqlCeCommand
        Dim myDbCmd As New SqlCeCommand
        Dim dbRead As SqlCeDataReader


        If sak_RECNo = 0 Then
            myDbCmd.Connection = dbConnCE
            ' WHERE 1=1 is not followed by any filter here, so the maximum is taken over the whole
            ' local table, regardless of sFilter.
            myDbCmd.CommandText = "SELECT MAX(sak_RECNo) as MAXID FROM STOK_KOD_ALTERNATIFLERI WHERE 1=1 "
            dbRead = myDbCmd.ExecuteReader
            If dbRead.Read Then
                If Not IsDBNull(dbRead("MAXID")) Then
                    sak_RECNo = dbRead("MAXID")
                End If
            End If
            dbRead.Close()
            dbRead.Dispose()
            myDbCmd.Dispose()
            ' Worked example: if the highest local sak_RECNo is 41, the new row gets 42. On an
            ' empty table MAX returns NULL, the field stays 0 and becomes 1.
            sak_RECNo = sak_RECNo + 1
        End If
        With cmdDb
            .Connection = dbConnCE
            ' Text values are trimmed and every single quote is replaced by a space before being
            ' embedded in the SQL text, so " O'NEIL " is stored as "O NEIL". Dates go through
            ' SQLDateTime.
            .CommandText = "INSERT INTO STOK_KOD_ALTERNATIFLERI (sak_RECNo, sak_RECid_DBCno," & _
            "sak_RECid_RECno,sak_SpecRECno,sak_iptal,sak_fileid,sak_hidden,sak_kilitli, " & _
                "sak_degisti,sak_checksum,sak_create_user,sak_create_date,sak_lastup_user," & _
                "sak_lastup_date,sak_special1, sak_special2,sak_special3," & _
            "sak_altgrupno,sak_altalanno,sak_altkodu,sak_altaciklama,bTransfer" & _
                ") VALUES (" & sak_RECNo & ", " & _
                            sak_RECid_DBCno & "," & _
                            sak_RECid_RECno & "," & _
                            sak_SpecRECno & "," & _
                            sak_iptal & "," & _
                            sak_fileid & "," & _
                            sak_hidden & "," & _
                            sak_kilitli & ", " & _
                            sak_degisti & "," & _
                            sak_checksum & "," & _
                            sak_create_user & "," & _
                            SQLDateTime(sak_create_date) & "," & _
                            sak_lastup_user & "," & _
                            SQLDateTime(sak_lastup_date) & ",'" & _
                            Replace(Trim(sak_special1), "'", " ") & "', '" & _
                             Replace(Trim(sak_special2), "'", " ") & "','" & _
                             Replace(Trim(sak_special3), "'", " ") & "'," & _
                            sak_altgrupno & "," & _
                            sak_altalanno & ",'" & _
                             Replace(Trim(sak_altkodu), "'", " ") & "','" & _
                             Replace(Trim(sak_altaciklama), "'", " ") & "'," & _
                            bTransfer & _
                   ")"


            .ExecuteNonQuery()
            .Dispose()
        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' Overwrites every column of the local row whose sak_RECNo matches the current field, using
    ''' the same trimming and quote replacement as Insert_Local. If no row matches, the statement
    ''' changes nothing and raises no error. Download_All_FromServer calls this only after
    ''' confirming the row exists.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdDb As New SqlCeCommand
        With cmdDb
            .Connection = dbConnCE
            .CommandText = "UPDATE STOK_KOD_ALTERNATIFLERI SET " & _
                                "sak_RECNo = " & sak_RECNo & _
                                ",sak_RECid_DBCno = " & sak_RECid_DBCno & _
                               ",sak_RECid_RECno = " & sak_RECid_RECno & _
                                ",sak_SpecRECno = " & sak_SpecRECno & _
                               ",sak_iptal = " & sak_iptal & _
                               ",sak_fileid = " & sak_fileid & _
                               ",sak_hidden = " & sak_hidden & _
                               ",sak_kilitli = " & sak_kilitli & _
                               ",sak_degisti = " & sak_degisti & _
                               ",sak_checksum = " & sak_checksum & _
                               ",sak_create_user = " & sak_create_user & _
                               ",sak_create_date = " & SQLDateTime(sak_create_date) & _
                               ",sak_lastup_user = " & sak_lastup_user & _
                              ",sak_lastup_date = " & SQLDateTime(sak_lastup_date) & _
                               ",sak_special1 = '" & Replace(Trim(sak_special1), "'", " ") & _
                               "',sak_special2 = '" & Replace(Trim(sak_special2), "'", " ") & _
                               "',sak_special3 = '" & Replace(Trim(sak_special3), "'", " ") & _
                               "',sak_altgrupno = " & sak_altgrupno & _
                               ",sak_altalanno = " & sak_altalanno & _
                               ",sak_altkodu = '" & Replace(Trim(sak_altkodu), "'", " ") & _
                               "',sak_altaciklama = '" & Replace(Trim(sak_altaciklama), "'", " ") & _
                               "' ,bTransfer = " & bTransfer & _
                             " WHERE sak_RECNo = " & sak_RECNo
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes the local row or rows with the current sak_RECNo. Unlike Select_Local, it does not
    ''' check first whether the connection is open.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdDb As New SqlCeCommand

        With cmdDb
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_KOD_ALTERNATIFLERI WHERE sak_RECNo = " & sak_RECNo
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row for the current sak_RECNo into the fields. It returns True only when a
    ''' row was found. When no row is found, the fields keep their previous values.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdDb As New SqlCeCommand
        Dim dbRead As SqlCeDataReader
        Dim bReturn As Boolean = False


        If dbConnCE.State <> ConnectionState.Open Then
            ' Exit Function here returns the function's default value, False, so a closed
            ' connection looks the same to the caller as a missing row.
            Exit Function
        End If
        With cmdDb
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_KOD_ALTERNATIFLERI WHERE sak_RECNo = " & sak_RECNo
            dbRead = .ExecuteReader
            If dbRead.Read Then
                bReturn = True

                sak_RECNo = IfDBNull(dbRead("sak_RECNo"), 0)
                sak_RECid_DBCno = IfDBNull(dbRead("sak_RECid_DBCno"), 0)
                sak_RECid_RECno = IfDBNull(dbRead("sak_RECid_RECno"), 0)
                sak_SpecRECno = IfDBNull(dbRead("sak_SpecRECno"), 0)
                sak_iptal = IfDBNull(dbRead("sak_iptal"), 0)
                sak_fileid = IfDBNull(dbRead("sak_fileid"), 0)
                sak_hidden = IfDBNull(dbRead("sak_hidden"), 0)
                sak_kilitli = IfDBNull(dbRead("sak_kilitli"), 0)
                sak_degisti = IfDBNull(dbRead("sak_degisti"), 0)
                sak_checksum = IfDBNull(dbRead("sak_checksum"), 0)
                sak_create_user = IfDBNull(dbRead("sak_create_user"), 0)
                sak_create_date = IfDBNull(dbRead("sak_create_date"), DateSerial(1900, 1, 1))
                sak_lastup_user = IfDBNull(dbRead("sak_lastup_user"), 0)
                sak_lastup_date = IfDBNull(dbRead("sak_lastup_date"), DateSerial(1900, 1, 1))
                sak_special1 = IfDBNull(dbRead("sak_special1"), "")
                sak_special2 = IfDBNull(dbRead("sak_special2"), "")
                sak_special3 = IfDBNull(dbRead("sak_special3"), "")
                sak_altgrupno = IfDBNull(dbRead("sak_altgrupno"), 0)
                sak_altalanno = IfDBNull(dbRead("sak_altalanno"), 0)
                sak_altkodu = IfDBNull(dbRead("sak_altkodu"), "")
                sak_altaciklama = IfDBNull(dbRead("sak_altaciklama"), "")
                ' bTransfer is read without the IfDBNull fallback used for the other columns. It
                ' relies on the column's DEFAULT 0 from CreateTable_Local.
                bTransfer = (dbRead("bTransfer"))

            End If
            dbRead.Close()
            dbRead.Dispose()
            .Dispose()
        End With
        Return bReturn
L0:

    End Function
    ''' <summary>
    ''' Loads the server row for the current sak_RECNo into the fields and returns True if one was
    ''' found. It opens dbConn only when it is closed, and closes it again only in that case, so a
    ''' connection the caller already had open stays open. If connecting fails, it shows a message
    ''' and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdDb As New SqlCommand
        Dim dbRead As SqlDataReader
        Dim bReturn As Boolean = False

        Dim bConnState As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnState = True
        End If
        With cmdDb
            .Connection = dbConn
            ' The column list is explicit and leaves out bTransfer, so that field keeps its
            ' current value after this select.
            .CommandText = "SELECT sak_RECNo, sak_RECid_DBCno,sak_RECid_RECno,sak_SpecRECno,sak_iptal" & _
                     ",sak_fileid,sak_hidden,sak_kilitli, sak_degisti,sak_checksum,sak_create_user" & _
                     ",sak_create_date,sak_lastup_user,sak_lastup_date,sak_special1, sak_special2" & _
                             ",sak_special3,sak_altgrupno,sak_altalanno,sak_altkodu,sak_altaciklama" & _
                             " FROM STOK_KOD_ALTERNATIFLERI WHERE sak_RECNo = " & sak_RECNo
            dbRead = .ExecuteReader
            If dbRead.Read Then
                bReturn = True

                sak_RECNo = IfDBNull(dbRead("sak_RECNo"), 0)
                sak_RECid_DBCno = IfDBNull(dbRead("sak_RECid_DBCno"), 0)
                sak_RECid_RECno = IfDBNull(dbRead("sak_RECid_RECno"), 0)
                sak_SpecRECno = IfDBNull(dbRead("sak_SpecRECno"), 0)
                sak_iptal = IfDBNull(dbRead("sak_iptal"), 0)
                sak_fileid = IfDBNull(dbRead("sak_fileid"), 0)
                sak_hidden = IfDBNull(dbRead("sak_hidden"), 0)
                sak_kilitli = IfDBNull(dbRead("sak_kilitli"), 0)
                sak_degisti = IfDBNull(dbRead("sak_degisti"), 0)
                sak_checksum = IfDBNull(dbRead("sak_checksum"), 0)
                sak_create_user = IfDBNull(dbRead("sak_create_user"), 0)
                sak_create_date = IfDBNull(dbRead("sak_create_date"), DateSerial(1900, 1, 1))
                sak_lastup_user = IfDBNull(dbRead("sak_lastup_user"), 0)
                sak_lastup_date = IfDBNull(dbRead("sak_lastup_date"), DateSerial(1900, 1, 1))
                sak_special1 = IfDBNull(dbRead("sak_special1"), "")
                sak_special2 = IfDBNull(dbRead("sak_special2"), "")
                sak_special3 = IfDBNull(dbRead("sak_special3"), "")
                sak_altgrupno = IfDBNull(dbRead("sak_altgrupno"), 0)
                sak_altalanno = IfDBNull(dbRead("sak_altalanno"), 0)
                sak_altkodu = IfDBNull(dbRead("sak_altkodu"), "")
                sak_altaciklama = IfDBNull(dbRead("sak_altaciklama"), "")


            End If
            dbRead.Close()
            ' bConnState is False only when this method opened the connection itself, so only then
            ' does it close it.
            If bConnState = False Then
                StopDBConn()
            End If
            
        End With
L0:
        Return bReturn


    End Function
    ''' <summary>
    ''' Sends the current fields to the server. It returns True on success and False after any
    ''' runtime error. With sak_RECNo = 0 it inserts a row, lets the server generate its number,
    ''' copies that number into sak_RECid_RECno on the server, and stores it back in sak_RECNo.
    ''' Otherwise it updates the existing server row. The user and timestamp columns are set on the
    ''' server from glb_User_no and GETDATE(); the matching local fields are not refreshed.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error from here on jumps to L0, which reports it, releases the reader and
        ' the connection, and returns False.
        On Error GoTo L0

        Dim dbCmd As SqlCommand
        Dim dbRead As SqlDataReader
        Dim bQueryRes As Boolean
        Dim bConnState As Boolean
        dbCmd = New SqlCommand

        ' Both local-connection and server-connection failures show a message and exit early with
        ' the default return value, False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnState = True
        End If
        dbCmd.Connection = dbConn

        ' Only a zero key takes the insert path; any other value is treated as a row that already
        ' exists on the server.
        bQueryRes = True
        If sak_RECNo = 0 Then
            bQueryRes = True
        Else
            bQueryRes = False
        End If
        If bQueryRes Then
            With dbCmd
                ' sak_RECNo is not in the column list, so the server supplies its value, as the
                ' @@IDENTITY lookups below rely on. The same glb_User_no and GETDATE() fill both
                ' the create and the last-update columns.
                .CommandText = "INSERT INTO STOK_KOD_ALTERNATIFLERI (sak_RECid_DBCno,sak_RECid_RECno," & _
                                "sak_SpecRECno,sak_iptal,sak_fileid,sak_hidden,sak_kilitli, " & _
                                 "sak_degisti,sak_checksum,sak_create_user,sak_create_date,sak_lastup_user," & _
                                 "sak_lastup_date,sak_special1, sak_special2,sak_special3," & _
                                 "sak_altgrupno,sak_altalanno,sak_altkodu,sak_altaciklama" & _
                                 ") VALUES (" & _
                                 sak_RECid_DBCno & "," & _
                                 sak_RECid_RECno & "," & _
                                 sak_SpecRECno & "," & _
                                 sak_iptal & "," & _
                                 sak_fileid & "," & _
                                 sak_hidden & "," & _
                                 sak_kilitli & "," & _
                                 sak_degisti & "," & _
                                 sak_checksum & "," & _
                                 glb_User_no & ", GETDATE()," & glb_User_no & ",GETDATE()," & _
                                 "'" & Replace(Trim(sak_special1), "'", " ") & "','" & _
                                  Replace(Trim(sak_special2), "'", " ") & "','" & _
                                  Replace(Trim(sak_special3), "'", " ") & "'," & _
                                  sak_altgrupno & "," & _
                                 sak_altalanno & "," & _
                                 "'" & Replace(Trim(sak_altkodu), "'", " ") & "','" & _
                                 Replace(Trim(sak_altaciklama), "'", " ") & "'" & _
                            "  )"
                .ExecuteNonQuery()
            End With
            ' This order matters. This UPDATE and the SELECT below both read @@IDENTITY, which
            ' must still hold the value produced by the INSERT just run on this connection.
            ' Inserting anything else in between would point both at the wrong row.
            dbCmd.CommandText = "UPDATE STOK_KOD_ALTERNATIFLERI SET sak_RECid_RECno=sak_RECNo WHERE sak_RECNo=@@IDENTITY"
            dbCmd.ExecuteNonQuery()
            dbCmd.CommandText = "select @@IDENTITY as RECid"
            dbRead = dbCmd.ExecuteReader
            If dbRead.Read() = True Then
                ' Once sak_RECNo holds the new server number, a second call on the same instance
                ' takes the update path instead of inserting a duplicate.
                sak_RECNo = dbRead("RECid")
            End If
            dbRead.Close()
        Else
            With dbCmd
                ' The create user and create date columns are left out, so the server keeps its
                ' original values. Only the last-update pair is restamped with glb_User_no and
                ' GETDATE().
                .CommandText = "UPDATE STOK_KOD_ALTERNATIFLERI SET " & _
                                "sak_RECid_DBCno = " & sak_RECid_DBCno & _
                               ",sak_RECid_RECno = " & sak_RECid_RECno & _
                                ",sak_SpecRECno = " & sak_SpecRECno & _
                               ",sak_iptal = " & sak_iptal & _
                               ",sak_fileid = " & sak_fileid & _
                               ",sak_hidden = " & sak_hidden & _
                               ",sak_kilitli = " & sak_kilitli & _
                               ",sak_degisti = " & sak_degisti & _
                               ",sak_checksum = " & sak_checksum & _
                               ",sak_lastup_user = " & glb_User_no & _
                               ",sak_lastup_date = GETDATE()" & _
                                ",sak_special1 = '" & Replace(Trim(sak_special1), "'", " ") & _
                                "',sak_special2 = '" & Replace(Trim(sak_special2), "'", " ") & _
                                "',sak_special3 = '" & Replace(Trim(sak_special3), "'", " ") & _
                                "',sak_altgrupno = " & sak_altgrupno & _
                                ",sak_altalanno = " & sak_altalanno & _
                             ",sak_altkodu = '" & Replace(Trim(sak_altkodu), "'", " ") & _
                               "',sak_altaciklama = '" & Replace(Trim(sak_altaciklama), "'", " ") & _
                               "' WHERE sak_RECNo = " & sak_RECNo
                .ExecuteNonQuery()
            End With
        End If


        ' The connection is closed only if this method opened it. A connection that was open on
        ' entry stays open.
        If bConnState = False Then
            StopDBConn()
        End If

        Return True
' Reached only through On Error, because the success path leaves at Return True.
L0:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' dbRead is still Nothing if the error happened before the identity lookup, so it is
        ' checked before closing.
        If Not dbRead Is Nothing AndAlso Not dbRead.IsClosed Then
            dbRead.Close()
        End If
        If bConnState = False Then
            StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Copies server rows into the local table and returns True when the loop finishes, including
    ''' after a cancel. It returns False if the server connection cannot be opened, and an exception
    ''' still passes through the Finally block. With bOnlyModified False, it empties the local table
    ''' first and then downloads. With bOnlyModified True, it downloads only rows changed since the
    ''' newest local sak_lastup_date. Progress is reported through glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bConnState As Boolean
        Dim bInsert As Boolean
        Dim dbCmd As New SqlCommand
        Dim dbRead As SqlDataReader
        Dim dbCmdCE As New SqlCeCommand
        Dim dbReadCE As SqlCeDataReader
        Dim bReturn As Boolean = False
        ' The incremental branch appends a date condition to sFilter, so the caller's filter is
        ' saved here and put back in the Finally block.
        Dim sOldFilter As String = sFilter


        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnState = True
        End If
        If bOnlyModified = False Then
            'İLK DEFA HEPSİNİ İNDİRECEKSE
            'LOKALDEKİ TABLOYU BOŞALTALIM
            'ONLINE DAN ÇEKİLİRKEN , YENİ KAYITSA  INSERT ,KAYIT GÜNCELSE UPDATE YAPILIR...
            dbCmdCE.Connection = dbConnCE
            ' Every local row is deleted, whatever sFilter contains, so the rows downloaded next
            ' are the only ones left locally.
            dbCmdCE.CommandText = "DELETE FROM STOK_KOD_ALTERNATIFLERI"
            dbCmdCE.ExecuteNonQuery()
            dbCmdCE.Dispose()

        Else
            'SADECE GÜNCELLE YA DA PRGLRDN GELEN KAYITLARI DİKKATE ALINACAKSA
            'LOKALDEKİ EN SON KAYDIN DEGISTI_TARIHINI BULALIM VE SONRAKİ KAYITLARI ONLINEDAN ÇEKELİM

            dbCmdCE.Connection = dbConnCE
            ' The cutoff is the newest last-update date among local rows that match the caller's
            ' filter, not across the whole local table.
            dbCmdCE.CommandText = "SELECT MAX(sak_lastup_date) as MAX_EditDate FROM STOK_KOD_ALTERNATIFLERI WHERE 1=1 " & sFilter
            dbReadCE = dbCmdCE.ExecuteReader
            If dbReadCE.Read Then
                If Not IsDBNull(dbReadCE("MAX_EditDate")) Then
                    ' The condition uses >= rather than >. If the newest local stamp is T, server
                    ' rows stamped exactly T are fetched again; they already exist locally, so
                    ' they take the update path instead of being duplicated. On an empty local
                    ' table MAX is NULL and no condition is added.
                    sFilter = sFilter & " AND sak_lastup_date>=" & SQLDateTime(dbReadCE("MAX_EditDate")) & " "
                End If
            End If
            dbReadCE.Close()
            dbReadCE.Dispose()
            dbCmdCE.Dispose()
        End If

        dbCmd.Connection = dbConn

        
        ' The row count is read first so that glb_ProsesMaxRecord gives the total before the
        ' download loop starts advancing glb_ProsesActiveRecord.
        dbCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_KOD_ALTERNATIFLERI WHERE 1=1 " & sFilter
        dbRead = dbCmd.ExecuteReader()
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dbRead.Read = True Then
            glb_ProsesMaxRecord = IfDBNull(dbRead("ToplamKayit"), 0)
        End If
        dbRead.Close()


        dbCmd.CommandText = "SELECT sak_RECNo, sak_RECid_DBCno,sak_RECid_RECno,sak_SpecRECno,sak_iptal" & _
    ",sak_fileid,sak_hidden,sak_kilitli, sak_degisti,sak_checksum,sak_create_user" & _
                    ",sak_create_date,sak_lastup_user,sak_lastup_date,sak_special1, sak_special2" & _
                             ",sak_special3,sak_altgrupno,sak_altalanno,sak_altkodu,sak_altaciklama" & _
                             " FROM STOK_KOD_ALTERNATIFLERI  WHERE 1=1 " & sFilter
        ' Rows arrive oldest change first, with sak_RECNo as the tiebreak, so a cancelled run has
        ' stored a prefix of the changes in date order.
        dbCmd.CommandText = dbCmd.CommandText & "  ORDER BY sak_lastup_date,sak_RECNo "
        dbRead = dbCmd.ExecuteReader
        Try
        While dbRead.Read = True
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Each server row overwrites the instance fields, and Insert_Local or Update_Local
            ' then writes those fields locally. After the loop the fields hold the last row read.
            sak_RECNo = IfDBNull(dbRead("sak_RECNo"), 0)
            sak_RECid_DBCno = IfDBNull(dbRead("sak_RECid_DBCno"), 0)
            sak_RECid_RECno = IfDBNull(dbRead("sak_RECid_RECno"), 0)
            sak_SpecRECno = IfDBNull(dbRead("sak_SpecRECno"), 0)
            sak_iptal = IfDBNull(dbRead("sak_iptal"), 0)
            sak_fileid = IfDBNull(dbRead("sak_fileid"), 0)
            sak_hidden = IfDBNull(dbRead("sak_hidden"), 0)
            sak_kilitli = IfDBNull(dbRead("sak_kilitli"), 0)
            sak_degisti = IfDBNull(dbRead("sak_degisti"), 0)
            sak_checksum = IfDBNull(dbRead("sak_checksum"), 0)
            sak_create_user = IfDBNull(dbRead("sak_create_user"), 0)
            sak_create_date = IfDBNull(dbRead("sak_create_date"), DateSerial(1900, 1, 1))
            sak_lastup_user = IfDBNull(dbRead("sak_lastup_user"), 0)
            sak_lastup_date = IfDBNull(dbRead("sak_lastup_date"), DateSerial(1900, 1, 1))
            sak_special1 = IfDBNull(dbRead("sak_special1"), "")
            sak_special2 = IfDBNull(dbRead("sak_special2"), "")
            sak_special3 = IfDBNull(dbRead("sak_special3"), "")
            sak_altgrupno = IfDBNull(dbRead("sak_altgrupno"), 0)
            sak_altalanno = IfDBNull(dbRead("sak_altalanno"), 0)
            sak_altkodu = IfDBNull(dbRead("sak_altkodu"), "")
            sak_altaciklama = IfDBNull(dbRead("sak_altaciklama"), "")


            ' An empty filter occurs only when the local table was just emptied, or is empty in
            ' incremental mode, so a plain insert cannot collide with an existing row. A non-empty
            ' filter triggers a lookup per row. In full mode with a caller filter, that lookup
            ' always finds nothing, because the table was emptied.
            If sFilter = "" Then
                Insert_Local()
            Else
                bInsert = True
                dbCmdCE = New SqlCeCommand
                dbCmdCE.Connection = dbConnCE
                ' The lookup checks only whether a local row with this sak_RECNo exists; it
                ' decides insert versus update and does not compare any other values.
                dbCmdCE.CommandText = "SELECT sak_RECNo FROM STOK_KOD_ALTERNATIFLERI WHERE sak_RECNo=" & sak_RECNo
                dbReadCE = dbCmdCE.ExecuteReader
                If dbReadCE.Read Then
                    bInsert = False
                End If
                dbReadCE.Close()
                dbReadCE.Dispose()
                dbCmdCE.Dispose()

                If bInsert = True Then
                    Insert_Local()
                Else
                    Update_Local()
                End If

            End If

            ' DoEvents lets pending UI messages run between rows, so glb_ProsesCanceled can change
            ' while the loop is in progress. The flag is checked once per stored row.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then

                Exit While
            End If
        End While


        ' This line is reached both when the rows run out and after Exit While on cancel, so a
        ' cancelled download still returns True.
        bReturn = True
        Finally
            ' The Finally block runs on success, on cancel and on an exception. It closes the
            ' server reader, closes dbConn only if this method opened it, and restores sFilter.
            dbRead.Close()
            If bConnState = False Then
                StopDBConn()
            End If
            sFilter = sOldFilter
        End Try
L0:
        Return bReturn
    End Function
    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA lists it, and does nothing when the local
    ''' connection is closed or the table is absent. Afterwards, the local methods of existing
    ''' instances fail until a new instance is constructed, because only the constructor recreates
    ''' the table.
    ''' </summary>
    Public Sub DropTable()
        Dim myCmdDB As SqlCeCommand
        Dim myReadDb As SqlCeDataReader
        Dim bTableState As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        myCmdDB = New SqlCeCommand
        bTableState = False
        myCmdDB.Connection = dbConnCE
        myCmdDB.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_KOD_ALTERNATIFLERI'"
        myReadDb = myCmdDB.ExecuteReader
        If myReadDb.Read Then
            bTableState = True
        End If
        myReadDb.Close()
        myReadDb.Dispose()
        myCmdDB.Dispose()

        If bTableState = True Then
            myCmdDB = New SqlCeCommand
            myCmdDB.Connection = dbConnCE
            myCmdDB.CommandText = "DROP TABLE STOK_KOD_ALTERNATIFLERI"
            myCmdDB.ExecuteNonQuery()
            myCmdDB.Dispose()

        End If
    End Sub
    
    ''' <summary>
    ''' Creates the local table when it is missing, so any instance built while dbConnCE is open can
    ''' use the local methods right away. If the connection is closed, it returns without checking,
    ''' and the table may still be missing.
    ''' </summary>
    Public Sub New()
        Dim myCmdDB As SqlCeCommand
        Dim myReadDb As SqlCeDataReader
        Dim bTableState As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        myCmdDB = New SqlCeCommand
        bTableState = False
        myCmdDB.Connection = dbConnCE
        myCmdDB.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_KOD_ALTERNATIFLERI'"
        myReadDb = myCmdDB.ExecuteReader
        If myReadDb.Read Then
            bTableState = True
        End If
        myReadDb.Close()
        myReadDb.Dispose()
        myCmdDB.Dispose()

        ' The table is created only when the INFORMATION_SCHEMA query returned no row, which keeps
        ' CreateTable_Local from running against an existing table.
        If bTableState = False Then
            CreateTable_Local()
        End If
    End Sub




End Class
