Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class clsSTOK_REZERVASYONLARI

    ''' <summary>
    ''' The trailing numbers give each field's position in the column lists of the SELECT, INSERT
    ''' and UPDATE statements and in the reader assignments below. stokrez_RECno is the key in every
    ''' WHERE clause, and Insert_Local and UploadToServer treat 0 as "no key assigned yet".
    ''' </summary>
    Public stokrez_RECno As Long = 0                                   '0
    Public stokrez_RECid_DBCno As Integer = 0                          '1
    Public stokrez_RECid_RECno As Long = 0                             '2
    Public stokrez_SpecRECno As Long = 0                               '3
    Public stokrez_iptal As Long = 0                                   '4
    Public stokrez_fileid As Integer = 0                               '5
    Public stokrez_hidden As Long = 0                                  '6
    Public stokrez_kilitli As Long = 0                                 '7
    Public stokrez_degisti As Long = 0                                 '8
    Public stokrez_checksum As Long = 0                                '9
    Public stokrez_create_user As Integer = 0                          '10
    ''' <summary>
    ''' Date fields start at 1 Jan 1900, the same value the Select methods and the download loop use
    ''' when a date column is NULL.
    ''' </summary>
    Public stokrez_create_date As Date = DateSerial(1900, 1, 1)        '11
    Public stokrez_lastup_user As Integer = 0                          '12
    Public stokrez_lastup_date As Date = DateSerial(1900, 1, 1)        '13
    Public stokrez_special1 As String = ""                             '14
    Public stokrez_special2 As String = ""                             '15
    Public stokrez_special3 As String = ""                             '16
    Public stokrez_firmano As Long = 0                                 '17
    Public stokrez_subeno As Long = 0                                  '18
    Public stokrez_tarih As Date = DateSerial(1900, 1, 1)              '19
    Public stokrez_evrakno_seri As String = ""                         '20
    Public stokrez_evrakno_sira As Long = 0                            '21
    Public stokrez_satirno As Long = 0                                 '22
    Public stokrez_stok_kod As String = ""                             '23
    Public stokrez_depono As Long = 0                                  '24
    Public stokrez_miktar As Double = 0                                '25
    Public stokrez_aciklama As String = ""                             '26
    ''' <summary>
    ''' Byte holds 0 to 255, while the local column is INT; the value read back is assigned straight
    ''' into this field.
    ''' </summary>
    Public stokrez_durumu As Byte = 0                                  '27
    Public stokrez_gecerliliktarihi As Date = DateSerial(1900, 1, 1)   '28

    ''' <summary>
    ''' Stored only in the local table: Select_Online, UploadToServer and the download loop neither
    ''' read nor write it on the server. Download_All_FromServer never assigns it, so every row that
    ''' download writes gets whatever value the instance held before the call.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Appended verbatim after "WHERE 1=1 " in the download queries, so it must be empty or start
    ''' with a condition such as " AND stokrez_depono=3".
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Creates the local table with a MID identity primary key, one column per field and a
    ''' bTransfer column. CREATE TABLE fails if the table already exists, which is why the
    ''' constructor checks INFORMATION_SCHEMA first. The function declares no return value, so it
    ''' returns Nothing.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim sqlCmd As New SqlCeCommand

        With sqlCmd
            .Connection = dbConnCE

            ' stokrez_RECno is an ordinary column here and is not the primary key, so uniqueness
            ' of RECno locally rests on Insert_Local's MAX+1 numbering and on the download's
            ' existence check. The nVARCHAR widths (4, 25, 50) limit the string fields that
            ' Insert_Local and Update_Local can store.
            .CommandText = "CREATE TABLE STOK_REZERVASYONLARI(" & _
                           "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                            ",stokrez_RECno INT DEFAULT 0  " & _
                            ",stokrez_RECid_DBCno INT DEFAULT 0 " & _
                            ",stokrez_RECid_RECno INT DEFAULT 0 " & _
                            ",stokrez_SpecRECno INT DEFAULT 0 " & _
                            ",stokrez_iptal INT DEFAULT 0 " & _
                            ",stokrez_fileid INT DEFAULT 0 " & _
                            ",stokrez_hidden INT DEFAULT 0 " & _
                            ",stokrez_kilitli INT DEFAULT 0  " & _
                            ",stokrez_degisti INT DEFAULT 0 " & _
                            ",stokrez_checksum INT DEFAULT 0 " & _
                            ",stokrez_create_user INT DEFAULT 0 " & _
                            ",stokrez_create_date DATETIME DEFAULT 0 " & _
                            ",stokrez_lastup_user INT DEFAULT 0 " & _
                            ",stokrez_lastup_date DATETIME DEFAULT 0 " & _
                            ",stokrez_special1 nVARCHAR(4)  DEFAULT '' " & _
                            ",stokrez_special2 nVARCHAR(4)  DEFAULT ''" & _
                            ",stokrez_special3 nVARCHAR(4)  DEFAULT ''" & _
                            ",stokrez_firmano INT DEFAULT 0 " & _
                            ",stokrez_subeno INT DEFAULT 0 " & _
                            ",stokrez_tarih DATETIME DEFAULT 0 " & _
                            ",stokrez_evrakno_seri nVARCHAR(4)  DEFAULT ''" & _
                            ",stokrez_evrakno_sira INT DEFAULT 0  " & _
                            ",stokrez_satirno INT DEFAULT 0 " & _
                            ",stokrez_stok_kod nVARCHAR(25)  DEFAULT ''" & _
                            ",stokrez_depono INT DEFAULT 0 " & _
                            ",stokrez_miktar FLOAT DEFAULT 0 " & _
                            ",stokrez_aciklama nVARCHAR(50)  DEFAULT ''" & _
                            ",stokrez_durumu INT DEFAULT 0 " & _
                            ",stokrez_gecerliliktarihi DATETIME DEFAULT 0  " & _
                            ",bTransfer INT DEFAULT 0" & _
                            ")"

            .ExecuteNonQuery()


            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Writes the current fields as a new local row, including bTransfer. Rows that arrive from the
    ''' server carry a non-zero stokrez_RECno, so the numbering step is skipped and the server key
    ''' is kept.
    ''' </summary>
    Public Function Insert_Local()
        Dim sqlCmd As New SqlCeCommand
        Dim sqlCmd_ As New SqlCeCommand
        Dim sqlRead As SqlCeDataReader

        ' A zero key gets the next local number: MAX(stokrez_RECno)+1, e.g. a largest key of 41
        ' gives 42. On an empty table MAX returns NULL, the field stays 0 and becomes 1.
        If stokrez_RECno = 0 Then
            sqlCmd_.Connection = dbConnCE
            sqlCmd_.CommandText = "SELECT MAX(stokrez_RECno) as MAXID FROM STOK_REZERVASYONLARI WHERE 1=1 "
            sqlRead = sqlCmd_.ExecuteReader()
            If sqlRead.Read Then
                If Not IsDBNull(sqlRead("MAXID")) Then
                    stokrez_RECno = sqlRead("MAXID")
                End If
            End If
            ' The reader must be closed before the INSERT runs on the same connection.
            sqlRead.Close()
            sqlRead.Dispose()
            sqlCmd_.Dispose()
            stokrez_RECno = stokrez_RECno + 1
        End If


        With sqlCmd
            .Connection = dbConnCE


            ' Each string is trimmed and its single quotes are turned into spaces so the quoted
            ' literal stays well formed, e.g. O'Neil is stored as O Neil. Dates go through
            ' SQLDateTime and the quantity through CommaToPoint rather than default string
            ' conversion.
            .CommandText = "INSERT INTO STOK_REZERVASYONLARI " & _
                           "(stokrez_RECno, stokrez_RECid_DBCno,stokrez_RECid_RECno,stokrez_SpecRECno,stokrez_iptal,stokrez_fileid,stokrez_hidden,stokrez_kilitli, " & _
                           "stokrez_degisti,stokrez_checksum,stokrez_create_user,stokrez_create_date,stokrez_lastup_user,stokrez_lastup_date,stokrez_special1, " & _
                           "stokrez_special2,stokrez_special3,stokrez_firmano,stokrez_subeno,stokrez_tarih,stokrez_evrakno_seri,stokrez_evrakno_sira, " & _
                           "stokrez_satirno,stokrez_stok_kod,stokrez_depono,stokrez_miktar,stokrez_aciklama,stokrez_durumu,stokrez_gecerliliktarihi ,bTransfer) " & _
                           "VALUES (" & _
                           stokrez_RECno & ", " & _
                           stokrez_RECid_DBCno & "," & _
                           stokrez_RECid_RECno & "," & _
                           stokrez_SpecRECno & "," & _
                           stokrez_iptal & "," & _
                           stokrez_fileid & "," & _
                           stokrez_hidden & "," & _
                           stokrez_kilitli & ", " & _
                           stokrez_degisti & "," & _
                           stokrez_checksum & "," & _
                           stokrez_create_user & "," & _
                           SQLDateTime(stokrez_create_date) & "," & _
                           stokrez_lastup_user & "," & _
                           SQLDateTime(stokrez_lastup_date) & ",'" & _
                           Replace(Trim(stokrez_special1), "'", " ") & "', '" & _
                           Replace(Trim(stokrez_special2), "'", " ") & "','" & _
                           Replace(Trim(stokrez_special3), "'", " ") & "'," & _
                           stokrez_firmano & "," & _
                           stokrez_subeno & "," & _
                           SQLDateTime(stokrez_tarih) & ",'" & _
                           Replace(Trim(stokrez_evrakno_seri), "'", " ") & "'," & _
                           stokrez_evrakno_sira & ", " & _
                           stokrez_satirno & ",'" & _
                           Replace(Trim(stokrez_stok_kod), "'", " ") & "'," & _
                           stokrez_depono & "," & _
                           CommaToPoint(stokrez_miktar) & ",'" & _
                           Replace(Trim(stokrez_aciklama), "'", " ") & "'," & _
                           stokrez_durumu & "," & _
                           SQLDateTime(stokrez_gecerliliktarihi) & " ," & _
                           bTransfer & ")"

            .ExecuteNonQuery()

            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Overwrites every column, including bTransfer, on all local rows whose stokrez_RECno equals
    ''' the field; the key is set to its own value. If no row matches, the statement changes nothing
    ''' and raises no error, and the affected-row count is not checked.
    ''' </summary>
    Public Function Update_Local()
        Dim sqlCmd As New SqlCeCommand


        With sqlCmd
            .Connection = dbConnCE

            ' Strings get the same trim and quote-to-space treatment as in Insert_Local, so a
            ' value read back can differ from the one that was set.
            .CommandText = "UPDATE STOK_REZERVASYONLARI SET " & _
                           "stokrez_RECno = " & stokrez_RECno & "," & _
                           "stokrez_RECid_DBCno = " & stokrez_RECid_DBCno & "," & _
                           "stokrez_RECid_RECno = " & stokrez_RECid_RECno & "," & _
                           "stokrez_SpecRECno = " & stokrez_SpecRECno & "," & _
                           "stokrez_iptal = " & stokrez_iptal & "," & _
                           "stokrez_fileid = " & stokrez_fileid & "," & _
                           "stokrez_hidden = " & stokrez_hidden & "," & _
                           "stokrez_kilitli = " & stokrez_kilitli & "," & _
                           "stokrez_degisti = " & stokrez_degisti & "," & _
                           "stokrez_checksum = " & stokrez_checksum & "," & _
                           "stokrez_create_user = " & stokrez_create_user & "," & _
                           "stokrez_create_date = " & SQLDateTime(stokrez_create_date) & "," & _
                           "stokrez_lastup_user = " & stokrez_lastup_user & "," & _
                           "stokrez_lastup_date = " & SQLDateTime(stokrez_lastup_date) & "," & _
                           "stokrez_special1 = '" & Replace(Trim(stokrez_special1), "'", " ") & "'," & _
                           "stokrez_special2 = '" & Replace(Trim(stokrez_special2), "'", " ") & "'," & _
                           "stokrez_special3 = '" & Replace(Trim(stokrez_special3), "'", " ") & "'," & _
                           "stokrez_firmano = " & stokrez_firmano & "," & _
                           "stokrez_subeno = " & stokrez_subeno & "," & _
                           "stokrez_tarih = " & SQLDateTime(stokrez_tarih) & "," & _
                           "stokrez_evrakno_seri = '" & Replace(Trim(stokrez_evrakno_seri), "'", " ") & "'," & _
                           "stokrez_evrakno_sira = " & stokrez_evrakno_sira & "," & _
                           "stokrez_satirno = " & stokrez_satirno & "," & _
                           "stokrez_stok_kod = '" & Replace(Trim(stokrez_stok_kod), "'", " ") & "'," & _
                           "stokrez_depono = " & stokrez_depono & "," & _
                           "stokrez_miktar = " & CommaToPoint(stokrez_miktar) & "," & _
                           "stokrez_aciklama = '" & Replace(Trim(stokrez_aciklama), "'", " ") & "'," & _
                           "stokrez_durumu = " & stokrez_durumu & "," & _
                           "stokrez_gecerliliktarihi = " & SQLDateTime(stokrez_gecerliliktarihi) & " ," & _
                           "bTransfer = " & bTransfer & _
                           " WHERE stokrez_RECno = " & stokrez_RECno

            .ExecuteNonQuery()

            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Removes every local row that carries the current stokrez_RECno; the fields in memory are
    ''' left as they were.
    ''' </summary>
    Public Sub Delete_Local()
        Dim sqlCmd As New SqlCeCommand


        With sqlCmd
            .Connection = dbConnCE

            .CommandText = "DELETE FROM STOK_REZERVASYONLARI WHERE stokrez_RECno = " & stokrez_RECno
            .ExecuteNonQuery()

            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row with the current stokrez_RECno into the fields and returns True. It
    ''' returns False and leaves the fields unchanged when the local connection is not open or no
    ''' row matches. When several rows share the key, only the first row the reader returns is used.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim sqlCmd As New SqlCeCommand
        Dim sqlRead As SqlCeDataReader
        Dim _Result As Boolean = False


        ' Exit Function returns the Boolean default, False.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With sqlCmd
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM STOK_REZERVASYONLARI WHERE stokrez_RECno = " & stokrez_RECno

            sqlRead = .ExecuteReader()

            If sqlRead.Read Then
                ' Each NULL column falls back to the same default that the field declaration uses.
                stokrez_RECno = IfDBNull(sqlRead("stokrez_RECno"), 0)                                     '0
                stokrez_RECid_DBCno = IfDBNull(sqlRead("stokrez_RECid_DBCno"), 0)                         '1
                stokrez_RECid_RECno = IfDBNull(sqlRead("stokrez_RECid_RECno"), 0)                         '2
                stokrez_SpecRECno = IfDBNull(sqlRead("stokrez_SpecRECno"), 0)                             '3
                stokrez_iptal = IfDBNull(sqlRead("stokrez_iptal"), 0)                                     '4
                stokrez_fileid = IfDBNull(sqlRead("stokrez_fileid"), 0)                                   '5
                stokrez_hidden = IfDBNull(sqlRead("stokrez_hidden"), 0)                                   '6
                stokrez_kilitli = IfDBNull(sqlRead("stokrez_kilitli"), 0)                                 '7
                stokrez_degisti = IfDBNull(sqlRead("stokrez_degisti"), 0)                                 '8
                stokrez_checksum = IfDBNull(sqlRead("stokrez_checksum"), 0)                               '9
                stokrez_create_user = IfDBNull(sqlRead("stokrez_create_user"), 0)                         '10
                stokrez_create_date = IfDBNull(sqlRead("stokrez_create_date"), DateSerial(1900, 1, 1))    '11
                stokrez_lastup_user = IfDBNull(sqlRead("stokrez_lastup_user"), 0)                         '12
                stokrez_lastup_date = IfDBNull(sqlRead("stokrez_lastup_date"), DateSerial(1900, 1, 1))    '13
                stokrez_special1 = IfDBNull(sqlRead("stokrez_special1"), "")                              '14
                stokrez_special2 = IfDBNull(sqlRead("stokrez_special2"), "")                              '15
                stokrez_special3 = IfDBNull(sqlRead("stokrez_special3"), "")                              '16
                stokrez_firmano = IfDBNull(sqlRead("stokrez_firmano"), 0)                                 '17
                stokrez_subeno = IfDBNull(sqlRead("stokrez_subeno"), 0)                                   '18
                stokrez_tarih = IfDBNull(sqlRead("stokrez_tarih"), DateSerial(1900, 1, 1))                '19
                stokrez_evrakno_seri = IfDBNull(sqlRead("stokrez_evrakno_seri"), "")                      '20
                stokrez_evrakno_sira = IfDBNull(sqlRead("stokrez_evrakno_sira"), 0)                       '21
                stokrez_satirno = IfDBNull(sqlRead("stokrez_satirno"), 0)                                 '22
                stokrez_stok_kod = IfDBNull(sqlRead("stokrez_stok_kod"), "")                              '23
                stokrez_depono = IfDBNull(sqlRead("stokrez_depono"), 0)                                   '24
                stokrez_miktar = IfDBNull(sqlRead("stokrez_miktar"), 0)                                   '25
                stokrez_aciklama = IfDBNull(sqlRead("stokrez_aciklama"), "")                              '26
                stokrez_durumu = IfDBNull(sqlRead("stokrez_durumu"), 0)                                   '27
                stokrez_gecerliliktarihi = IfDBNull(sqlRead("stokrez_gecerliliktarihi"), DateSerial(1900, 1, 1))    '28

                ' bTransfer is read without the NULL fallback; rows written by Insert_Local carry
                ' a value, and the column defaults to 0.
                bTransfer = sqlRead("bTransfer")
                _Result = True


            End If


            sqlRead.Close()
            sqlRead.Dispose()
            .Dispose()

        End With

        Return _Result

    End Function

    ''' <summary>
    ''' Loads the server row with the current stokrez_RECno into every field except bTransfer and
    ''' returns True if a row was found. If StartDBConn fails, it shows a message box and returns
    ''' False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlRead As SqlClient.SqlDataReader
        Dim _Connected As Boolean
        Dim _Result As Boolean = False


        With sqlCmd
            ' _Connected records whether the server connection was already open. When this method
            ' opened it, StopDBConn closes it again at the end, and a connection the caller opened
            ' is left open.
            If dbConn.State <> ConnectionState.Open Then
                _Connected = False
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                    Exit Function
                End If
            Else
                _Connected = True
            End If


            .Connection = dbConn

            .CommandText = "SELECT " & _
                           "stokrez_RECno" & _
                           ", stokrez_RECid_DBCno" & _
                           ",stokrez_RECid_RECno" & _
                           ",stokrez_SpecRECno" & _
                           ",stokrez_iptal" & _
                           ",stokrez_fileid" & _
                           ",stokrez_hidden" & _
                           ",stokrez_kilitli" & _
                           ", stokrez_degisti" & _
                           ",stokrez_checksum" & _
                           ",stokrez_create_user" & _
                           ",stokrez_create_date" & _
                           ",stokrez_lastup_user" & _
                           ",stokrez_lastup_date" & _
                           ",stokrez_special1" & _
                           ", stokrez_special2" & _
                           ",stokrez_special3" & _
                           ",stokrez_firmano" & _
                           ",stokrez_subeno" & _
                           ",stokrez_tarih" & _
                           ",stokrez_evrakno_seri" & _
                           ",stokrez_evrakno_sira" & _
                           ", stokrez_satirno" & _
                           ",stokrez_stok_kod" & _
                           ",stokrez_depono" & _
                           ",stokrez_miktar" & _
                           ",stokrez_aciklama" & _
                           ",stokrez_durumu" & _
                           ",stokrez_gecerliliktarihi " & _
                           " FROM STOK_REZERVASYONLARI WHERE stokrez_RECno = " & stokrez_RECno

            sqlRead = .ExecuteReader()

            If sqlRead.Read Then
                stokrez_RECno = IfDBNull(sqlRead("stokrez_RECno"), 0)                                     '0
                stokrez_RECid_DBCno = IfDBNull(sqlRead("stokrez_RECid_DBCno"), 0)                         '1
                stokrez_RECid_RECno = IfDBNull(sqlRead("stokrez_RECid_RECno"), 0)                         '2
                stokrez_SpecRECno = IfDBNull(sqlRead("stokrez_SpecRECno"), 0)                             '3
                stokrez_iptal = IfDBNull(sqlRead("stokrez_iptal"), 0)                                     '4
                stokrez_fileid = IfDBNull(sqlRead("stokrez_fileid"), 0)                                   '5
                stokrez_hidden = IfDBNull(sqlRead("stokrez_hidden"), 0)                                   '6
                stokrez_kilitli = IfDBNull(sqlRead("stokrez_kilitli"), 0)                                 '7
                stokrez_degisti = IfDBNull(sqlRead("stokrez_degisti"), 0)                                 '8
                stokrez_checksum = IfDBNull(sqlRead("stokrez_checksum"), 0)                               '9
                stokrez_create_user = IfDBNull(sqlRead("stokrez_create_user"), 0)                         '10
                stokrez_create_date = IfDBNull(sqlRead("stokrez_create_date"), DateSerial(1900, 1, 1))    '11
                stokrez_lastup_user = IfDBNull(sqlRead("stokrez_lastup_user"), 0)                         '12
                stokrez_lastup_date = IfDBNull(sqlRead("stokrez_lastup_date"), DateSerial(1900, 1, 1))    '13
                stokrez_special1 = IfDBNull(sqlRead("stokrez_special1"), "")                              '14
                stokrez_special2 = IfDBNull(sqlRead("stokrez_special2"), "")                              '15
                stokrez_special3 = IfDBNull(sqlRead("stokrez_special3"), "")                              '16
                stokrez_firmano = IfDBNull(sqlRead("stokrez_firmano"), 0)                                 '17
                stokrez_subeno = IfDBNull(sqlRead("stokrez_subeno"), 0)                                   '18
                stokrez_tarih = IfDBNull(sqlRead("stokrez_tarih"), DateSerial(1900, 1, 1))                '19
                stokrez_evrakno_seri = IfDBNull(sqlRead("stokrez_evrakno_seri"), "")                      '20
                stokrez_evrakno_sira = IfDBNull(sqlRead("stokrez_evrakno_sira"), 0)                       '21
                stokrez_satirno = IfDBNull(sqlRead("stokrez_satirno"), 0)                                 '22
                stokrez_stok_kod = IfDBNull(sqlRead("stokrez_stok_kod"), "")                              '23
                stokrez_depono = IfDBNull(sqlRead("stokrez_depono"), 0)                                   '24
                stokrez_miktar = IfDBNull(sqlRead("stokrez_miktar"), 0)                                   '25
                stokrez_aciklama = IfDBNull(sqlRead("stokrez_aciklama"), "")                              '26
                stokrez_durumu = IfDBNull(sqlRead("stokrez_durumu"), 0)                                   '27
                stokrez_gecerliliktarihi = IfDBNull(sqlRead("stokrez_gecerliliktarihi"), DateSerial(1900, 1, 1))    '28
                _Result = True

            End If

            ' The reader is closed before the connection may be stopped; the command object itself
            ' is not disposed here.
            sqlRead.Close()


            If Not _Connected Then
                StopDBConn()
            End If

        End With

        Return _Result

    End Function

    ''' <summary>
    ''' Sends the current fields to the server, inserting when stokrez_RECno is 0 and updating by
    ''' key otherwise. It shows a message box and returns False when the local connection is closed
    ''' or the server connection cannot be opened, and returns True after a successful statement.
    ''' Only the server is written; after an insert, the caller has to store the new stokrez_RECno
    ''' locally if the local row should match the server.
    ''' </summary>
    Public Function UploadToServer() As Boolean


        ' Any runtime error from here on jumps to Err_, including errors from StartDBConn and the
        ' SQL statements. The two Exit Function paths return False without showing the error
        ' message box.
        On Error GoTo Err_


        Dim _Result As Boolean = False
        Dim _Connected As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlRead As SqlClient.SqlDataReader
        Dim _InsertMode As Boolean

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            _Connected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            _Connected = True
        End If


        With sqlCmd
            .Connection = dbConn

            _InsertMode = True

            ' Only exactly 0 counts as "not yet on the server"; any other value, negative ones
            ' included, is sent as an update.
            If stokrez_RECno = 0 Then
                _InsertMode = True
            Else
                _InsertMode = False
            End If


            If _InsertMode Then
                With sqlCmd
                    ' stokrez_RECno is left out so the server assigns it. The create and
                    ' last-update dates come from the server clock through GETDATE(), and the
                    ' field values for those two dates are ignored.
                    .CommandText = "INSERT INTO STOK_REZERVASYONLARI " & _
                                   "(stokrez_RECid_DBCno,stokrez_RECid_RECno,stokrez_SpecRECno,stokrez_iptal,stokrez_fileid,stokrez_hidden,stokrez_kilitli, " & _
                                   "stokrez_degisti,stokrez_checksum,stokrez_create_user,stokrez_create_date,stokrez_lastup_user,stokrez_lastup_date,stokrez_special1, " & _
                                   "stokrez_special2,stokrez_special3,stokrez_firmano,stokrez_subeno,stokrez_tarih,stokrez_evrakno_seri,stokrez_evrakno_sira, " & _
                                   "stokrez_satirno,stokrez_stok_kod,stokrez_depono,stokrez_miktar,stokrez_aciklama,stokrez_durumu,stokrez_gecerliliktarihi ) " & _
                                   "VALUES (" & _
                                   stokrez_RECid_DBCno & "," & _
                                   stokrez_RECid_RECno & "," & _
                                   stokrez_SpecRECno & "," & _
                                   stokrez_iptal & "," & _
                                   stokrez_fileid & "," & _
                                   stokrez_hidden & "," & _
                                   stokrez_kilitli & "," & _
                                   stokrez_degisti & "," & _
                                   stokrez_checksum & "," & _
                                   stokrez_create_user & ", GETDATE()," & _
                                   stokrez_lastup_user & ",GETDATE(),'" & _
                                   Replace(Trim(stokrez_special1), "'", " ") & "','" & _
                                   Replace(Trim(stokrez_special2), "'", " ") & "','" & _
                                   Replace(Trim(stokrez_special3), "'", " ") & "'," & _
                                   stokrez_firmano & "," & _
                                   stokrez_subeno & "," & _
                                   SQLDateTime(stokrez_tarih) & ",'" & _
                                   Replace(Trim(stokrez_evrakno_seri), "'", " ") & "', " & _
                                   stokrez_evrakno_sira & "," & _
                                   stokrez_satirno & ",'" & _
                                   Replace(Trim(stokrez_stok_kod), "'", " ") & "'," & _
                                   stokrez_depono & "," & _
                                   CommaToPoint(stokrez_miktar) & ",'" & _
                                   Replace(Trim(stokrez_aciklama), "'", " ") & "'," & _
                                   stokrez_durumu & "," & _
                                   SQLDateTime(stokrez_gecerliliktarihi) & " )"


                    .ExecuteNonQuery()

                    ' Copies the new key into stokrez_RECid_RECno on the row just inserted.
                    ' @@IDENTITY is the last identity value produced on this connection, so this
                    ' must run on the same connection directly after the INSERT.
                    .CommandText = "UPDATE STOK_REZERVASYONLARI SET stokrez_RECid_RECno=stokrez_RECno WHERE stokrez_RECno=@@IDENTITY"
                    .ExecuteNonQuery()

                    ' Reads the same identity back into stokrez_RECno, so the instance now points
                    ' at the server row; e.g. if the server issues 1005, stokrez_RECno becomes
                    ' 1005. The in-memory stokrez_RECid_RECno keeps its old value even though the
                    ' server column now holds 1005.
                    .CommandText = "select @@IDENTITY as RECid"
                    sqlRead = .ExecuteReader
                    If sqlRead.Read Then
                        stokrez_RECno = sqlRead("RECid")
                    End If

                    sqlRead.Close()
                End With
            Else
                With sqlCmd
                    ' The update leaves the server's stokrez_create_date untouched and stamps
                    ' stokrez_lastup_date with server time. That column is the one
                    ' Download_All_FromServer compares in its incremental mode.
                    .CommandText = "UPDATE STOK_REZERVASYONLARI SET " & _
                                   "stokrez_RECid_DBCno = " & stokrez_RECid_DBCno & "," & _
                                   "stokrez_RECid_RECno = " & stokrez_RECid_RECno & "," & _
                                   "stokrez_SpecRECno = " & stokrez_SpecRECno & "," & _
                                   "stokrez_iptal = " & stokrez_iptal & "," & _
                                   "stokrez_fileid = " & stokrez_fileid & "," & _
                                   "stokrez_hidden = " & stokrez_hidden & "," & _
                                   "stokrez_kilitli = " & stokrez_kilitli & "," & _
                                   "stokrez_degisti = " & stokrez_degisti & "," & _
                                   "stokrez_checksum = " & stokrez_checksum & "," & _
                                   "stokrez_create_user = " & stokrez_create_user & "," & _
                                   "stokrez_lastup_user = " & stokrez_lastup_user & "," & _
                                   "stokrez_lastup_date = GETDATE()," & _
                                   "stokrez_special1 = '" & Replace(Trim(stokrez_special1), "'", " ") & "'," & _
                                   "stokrez_special2 = '" & Replace(Trim(stokrez_special2), "'", " ") & "'," & _
                                   "stokrez_special3 = '" & Replace(Trim(stokrez_special3), "'", " ") & "'," & _
                                   "stokrez_firmano = " & stokrez_firmano & "," & _
                                   "stokrez_subeno = " & stokrez_subeno & "," & _
                                   "stokrez_tarih = " & SQLDateTime(stokrez_tarih) & "," & _
                                   "stokrez_evrakno_seri = '" & Replace(Trim(stokrez_evrakno_seri), "'", " ") & "'," & _
                                   "stokrez_evrakno_sira = " & stokrez_evrakno_sira & "," & _
                                   "stokrez_satirno = " & stokrez_satirno & "," & _
                                   "stokrez_stok_kod = '" & Replace(Trim(stokrez_stok_kod), "'", " ") & "'," & _
                                   "stokrez_depono = " & stokrez_depono & "," & _
                                   "stokrez_miktar = " & CommaToPoint(stokrez_miktar) & "," & _
                                   "stokrez_aciklama = '" & Replace(Trim(stokrez_aciklama), "'", " ") & "'," & _
                                   "stokrez_durumu = " & stokrez_durumu & "," & _
                                   "stokrez_gecerliliktarihi = " & SQLDateTime(stokrez_gecerliliktarihi) & _
                                   " WHERE stokrez_RECno = " & stokrez_RECno

                    .ExecuteNonQuery()


                End With
            End If

            If Not _Connected Then
                StopDBConn()
            End If

            ' Returns from inside the With block, so the Err_ block below runs only when an error
            ' jumps to it.
            Return True


        End With


' Error path: reports the error number and text, closes a reader left open, and stops the server
' connection when this call did not find it already open.
Err_:
        _Result = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If sqlRead IsNot Nothing AndAlso Not sqlRead.IsClosed Then sqlRead.Close()
        If Not _Connected Then StopDBConn()

        Return _Result

    End Function

    ''' <summary>
    ''' Fills the local table from the server. The default mode deletes all local rows and writes
    ''' every server row that matches sFilter. With bOnlyModified, it fetches only server rows whose
    ''' stokrez_lastup_date is at or after the newest local one and inserts or updates each row by
    ''' stokrez_RECno. Progress is published through glb_ProsesMaxRecord and glb_ProsesActiveRecord,
    ''' and glb_ProsesCanceled ends the loop early while the result is still True.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim _Connected As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlCmd2 As New SqlCeCommand
        Dim sqlCmdCE_ As New SqlCeCommand
        Dim sqlRead As SqlClient.SqlDataReader
        Dim sqlReadCE As SqlCeDataReader
        Dim _Result As Boolean = False
        ' sWhere starts as sFilter and may gain a date condition; whether it ends up empty
        ' decides, further down, between plain inserts and insert-or-update.
        Dim sWhere As String = sFilter

        If dbConn.State <> ConnectionState.Open Then
            _Connected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            _Connected = True
        End If


        If Not bOnlyModified Then
            With sqlCmdCE_
                .Connection = dbConnCE

                ' This deletes every local row regardless of sFilter. For example, with sFilter "
                ' AND stokrez_depono=3", all local rows are removed and only the depot 3 rows come
                ' back.
                .CommandText = "DELETE FROM STOK_REZERVASYONLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With sqlCmd2
                .Connection = dbConnCE

                ' Finds the newest local change within the same filter. If the table is empty or
                ' every date is NULL, MAX is NULL, no date condition is added, and all server rows
                ' matching sFilter are fetched.
                .CommandText = "SELECT MAX(stokrez_lastup_date) as MAX_EditDate FROM STOK_REZERVASYONLARI WHERE 1=1 " & sFilter & ""
                sqlReadCE = .ExecuteReader
                If sqlReadCE.Read Then
                    If Not IsDBNull(sqlReadCE("MAX_EditDate")) Then
                        ' The comparison is >=, so rows stamped exactly at the local maximum are
                        ' fetched again; they already exist locally and go through Update_Local.
                        sWhere = sWhere & " AND stokrez_lastup_date>=" & SQLDateTime(CDate(sqlReadCE("MAX_EditDate"))) & " "
                    End If
                End If
                sqlReadCE.Close()
                sqlReadCE.Dispose()
                .Dispose()
            End With
        End If

        With sqlCmd
            .Connection = dbConn

            ' Counts the matching server rows first so progress has a total before the rows are
            ' read. The count and the row set come from two separate queries, so the count can
            ' differ from the number of rows actually read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_REZERVASYONLARI WHERE 1=1 " & sWhere & ""

            sqlRead = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If sqlRead.Read Then
                glb_ProsesMaxRecord = IfDBNull(sqlRead("ToplamKayit"), 0)
            End If
            sqlRead.Close()


            .CommandText = "SELECT " & _
                           "stokrez_RECno" & _
                           ", stokrez_RECid_DBCno" & _
                           ",stokrez_RECid_RECno" & _
                           ",stokrez_SpecRECno" & _
                           ",stokrez_iptal" & _
                           ",stokrez_fileid" & _
                           ",stokrez_hidden" & _
                           ",stokrez_kilitli" & _
                           ", stokrez_degisti" & _
                           ",stokrez_checksum" & _
                           ",stokrez_create_user" & _
                           ",stokrez_create_date" & _
                           ",stokrez_lastup_user" & _
                           ",stokrez_lastup_date" & _
                           ",stokrez_special1" & _
                           ", stokrez_special2" & _
                           ",stokrez_special3" & _
                           ",stokrez_firmano" & _
                           ",stokrez_subeno" & _
                           ",stokrez_tarih" & _
                           ",stokrez_evrakno_seri" & _
                           ",stokrez_evrakno_sira" & _
                           ", stokrez_satirno" & _
                           ",stokrez_stok_kod" & _
                           ",stokrez_depono" & _
                           ",stokrez_miktar" & _
                           ",stokrez_aciklama" & _
                           ",stokrez_durumu" & _
                           ",stokrez_gecerliliktarihi " & _
                           " FROM STOK_REZERVASYONLARI " & _
                           " WHERE 1=1 " & sWhere

            ' Rows are processed oldest change first. If the loop is canceled midway, the newest
            ' local stokrez_lastup_date is that of the last row written, so a later incremental
            ' run resumes from there.
            .CommandText += "  ORDER BY stokrez_lastup_date,stokrez_RECno "

            sqlRead = .ExecuteReader()

            ' Try/Finally has no Catch, so an exception inside the loop reaches the caller, while
            ' the reader and the connection are still cleaned up.
            Try
            Do While sqlRead.Read()
                glb_ProsesActiveRecord += 1

                ' Each server row overwrites the instance fields before it is written locally, so
                ' after the loop the fields hold the last row processed.
                stokrez_RECno = IfDBNull(sqlRead("stokrez_RECno"), 0)                                     '0
                stokrez_RECid_DBCno = IfDBNull(sqlRead("stokrez_RECid_DBCno"), 0)                         '1
                stokrez_RECid_RECno = IfDBNull(sqlRead("stokrez_RECid_RECno"), 0)                         '2
                stokrez_SpecRECno = IfDBNull(sqlRead("stokrez_SpecRECno"), 0)                             '3
                stokrez_iptal = IfDBNull(sqlRead("stokrez_iptal"), 0)                                     '4
                stokrez_fileid = IfDBNull(sqlRead("stokrez_fileid"), 0)                                   '5
                stokrez_hidden = IfDBNull(sqlRead("stokrez_hidden"), 0)                                   '6
                stokrez_kilitli = IfDBNull(sqlRead("stokrez_kilitli"), 0)                                 '7
                stokrez_degisti = IfDBNull(sqlRead("stokrez_degisti"), 0)                                 '8
                stokrez_checksum = IfDBNull(sqlRead("stokrez_checksum"), 0)                               '9
                stokrez_create_user = IfDBNull(sqlRead("stokrez_create_user"), 0)                         '10
                stokrez_create_date = IfDBNull(sqlRead("stokrez_create_date"), DateSerial(1900, 1, 1))    '11
                stokrez_lastup_user = IfDBNull(sqlRead("stokrez_lastup_user"), 0)                         '12
                stokrez_lastup_date = IfDBNull(sqlRead("stokrez_lastup_date"), DateSerial(1900, 1, 1))    '13
                stokrez_special1 = IfDBNull(sqlRead("stokrez_special1"), "")                              '14
                stokrez_special2 = IfDBNull(sqlRead("stokrez_special2"), "")                              '15
                stokrez_special3 = IfDBNull(sqlRead("stokrez_special3"), "")                              '16
                stokrez_firmano = IfDBNull(sqlRead("stokrez_firmano"), 0)                                 '17
                stokrez_subeno = IfDBNull(sqlRead("stokrez_subeno"), 0)                                   '18
                stokrez_tarih = IfDBNull(sqlRead("stokrez_tarih"), DateSerial(1900, 1, 1))                '19
                stokrez_evrakno_seri = IfDBNull(sqlRead("stokrez_evrakno_seri"), "")                      '20
                stokrez_evrakno_sira = IfDBNull(sqlRead("stokrez_evrakno_sira"), 0)                       '21
                stokrez_satirno = IfDBNull(sqlRead("stokrez_satirno"), 0)                                 '22
                stokrez_stok_kod = IfDBNull(sqlRead("stokrez_stok_kod"), "")                              '23
                stokrez_depono = IfDBNull(sqlRead("stokrez_depono"), 0)                                   '24
                stokrez_miktar = IfDBNull(sqlRead("stokrez_miktar"), 0)                                   '25
                stokrez_aciklama = IfDBNull(sqlRead("stokrez_aciklama"), "")                              '26
                stokrez_durumu = IfDBNull(sqlRead("stokrez_durumu"), 0)                                   '27
                stokrez_gecerliliktarihi = IfDBNull(sqlRead("stokrez_gecerliliktarihi"), DateSerial(1900, 1, 1))    '28



                ' sWhere is empty only when sFilter is empty and no date condition was added. Rows
                ' are then inserted without an existence check, relying on the local table having
                ' just been emptied or having no dated rows.
                If sWhere = "" Then
                    'bütün kayitlar indiriliyor
                    Insert_Local()
                Else
                    Dim bInsertMode As Boolean
                    bInsertMode = True
                    'table in local do we have this record or should we insert

                    sqlCmdCE_ = New SqlCeCommand
                    With sqlCmdCE_
                        .Connection = dbConnCE

                        ' Looks up the server key locally to choose between Insert_Local and
                        ' Update_Local. Because the key is non-zero, Insert_Local keeps it instead
                        ' of numbering the row.
                        .CommandText = "SELECT stokrez_RECno FROM STOK_REZERVASYONLARI WHERE stokrez_RECno=" & stokrez_RECno
                        sqlReadCE = .ExecuteReader
                        If sqlReadCE.Read Then
                            bInsertMode = False
                        End If
                        sqlReadCE.Close()
                        sqlReadCE.Dispose()
                        .Dispose()
                    End With

                    If bInsertMode Then
                        Insert_Local()
                    Else
                        Update_Local()
                    End If
                End If

                ' DoEvents lets the UI repaint and process a cancel request between rows.
                ' glb_ProsesCanceled is then checked, and the loop stops after the current row has
                ' been written.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled Then Exit Do
            Loop

            _Result = True
            Finally
                ' Runs on normal completion, on cancel and on an exception alike. The server
                ' connection is stopped only when this call opened it.
                sqlRead.Close()

                If Not _Connected Then
                    StopDBConn()
                End If
            End Try

        End With

        Return _Result


    End Function

    ''' <summary>
    ''' Drops the local table only if INFORMATION_SCHEMA lists it, so dropping a table that is not
    ''' there raises no error. The method does nothing when the local connection is closed.
    ''' </summary>
    Public Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim sqlCmd As New SqlCeCommand
        Dim sqlRead As SqlCeDataReader
        Dim _TableExist As Boolean


        _TableExist = False
        sqlCmd.Connection = dbConnCE
        sqlCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_REZERVASYONLARI'"

        sqlRead = sqlCmd.ExecuteReader
        If sqlRead.Read Then
            _TableExist = True
        End If
        sqlRead.Close()
        sqlRead.Dispose()
        sqlCmd.Dispose()

        If _TableExist Then
            sqlCmd = New SqlCeCommand
            sqlCmd.Connection = dbConnCE
            sqlCmd.CommandText = "DROP TABLE " & "STOK_REZERVASYONLARI"
            sqlCmd.ExecuteNonQuery()
            sqlCmd.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Each new instance ensures the local table exists by running the same INFORMATION_SCHEMA
    ''' check as DropTable and calling CreateTable_Local when nothing is found. When the local
    ''' connection is not open, the check is skipped and the table is not created.
    ''' </summary>
    Public Sub New()

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim sqlCmd As New SqlCeCommand
        Dim sqlRead As SqlCeDataReader
        Dim _TableExist As Boolean

        _TableExist = False
        sqlCmd.Connection = dbConnCE
        sqlCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_REZERVASYONLARI'"

        sqlRead = sqlCmd.ExecuteReader
        If sqlRead.Read Then
            _TableExist = True
        End If
        sqlRead.Close()
        sqlRead.Dispose()
        sqlCmd.Dispose()

        If Not _TableExist Then
            'table does not exist in data base, 
            CreateTable_Local()
        End If

    End Sub

End Class
