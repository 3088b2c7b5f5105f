' Copies six tables from the SQL Server connection dbConn into same-purpose tables on the SQL
' Server CE connection dbConnCE: tbStokBarkod, tbDepolar, tbFiyatTanim, tbFiyatlar, tbPersonel and
' tbSorMerkez. Each function reads the newest last-update date already stored locally and asks the
' server only for rows at or after it. It then writes those rows one at a time as literal SQL
' text, and when the local table holds no date it does a full reload instead. Both module-level
' connections must already be open, and the functions share no other state, so their calling order
' does not matter.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Data.sql
Partial Module modDatabase
    ''' <summary>
    ''' Returns True only after every fetched server row has been written to tbStokBarkod. It
    ''' returns False with no message when either connection is not open, and False after a message
    ''' box when any statement raises an error. Local rows are matched to server rows by bar_kodu.
    ''' </summary>
    Public Function Update_StokBarkod() As Boolean
        ' Any run-time error from here on jumps to the label at the end, which reports the error
        ' number and text and closes the server reader if one was opened.
        On Error GoTo Update_StokBarkod_Error

        Dim dbComm As SqlCeCommand
        Dim dbCommCE As New SqlCeCommand
        dbComm = New SqlCeCommand

        Dim dbCommMS As New SqlCommand
        Dim dbReaderMS As SqlDataReader

        Dim dbReaderCE As SqlCeDataReader

        Dim dtLastUpdate As DateTime
        Dim strWhereQuery As String = ""

        ' The result starts as False so that each early Exit Function reports failure.
        Update_StokBarkod = False

        ' Nothing here opens either connection; the caller has to open them first.
        If Not (dbConn.State = ConnectionState.Open) Then
            Exit Function
        End If

        If Not (dbConnCE.State = ConnectionState.Open) Then
            Exit Function
        End If

        dbComm.Connection = dbConnCE

        strWhereQuery = ""
        ' MAX over an empty table yields NULL, which comes back as DBNull. That leaves
        ' strWhereQuery empty and selects the full-reload path below.
        dbComm.CommandText = "SELECT MAX(bar_lastup_date) as dtLastUpdate FROM tbStokBarkod"
        dbReaderCE = dbComm.ExecuteReader
        If dbReaderCE.Read Then
            If Not (dbReaderCE.Item("dtLastUpdate") Is DBNull.Value) Then
                dtLastUpdate = dbReaderCE.Item("dtLastUpdate")
                ' The comparison is inclusive, so rows stamped with exactly the newest local date
                ' are fetched again. Example: the local maximum is T, and the server holds two
                ' rows at T, one already copied and one not. Both come back, and the delete-by-key
                ' below removes the copied one before it is inserted again, so it is not stored
                ' twice.
                strWhereQuery = " AND (bar_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        ' The local reader is closed here, before the DELETE and INSERT statements below run on
        ' the same CE connection.
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbComm.Dispose()


        dbCommMS.Connection = dbConn
        ' The always-true bar_RECno>=0 condition gives the optional clause, which begins with AND,
        ' something to attach to. Ordering by date and then RECno produces the date order that the
        ' note inside the loop relies on.
        dbCommMS.CommandText = "SELECT bar_RECno, bar_lastup_date, bar_kodu, bar_stokkodu, bar_birimpntr, bar_bedenpntr, bar_renkpntr" & _
                            " FROM BARKOD_TANIMLARI" & _
                            " WHERE bar_RECno>=0 " & _
                             " " & strWhereQuery & " ORDER BY bar_lastup_date,bar_RECno "
        dbReaderMS = dbCommMS.ExecuteReader

        dbCommCE.Connection = dbConnCE

        With dbCommCE

            ' Full reload: with no local date to resume from, the local table is emptied and every
            ' server row is inserted. This path also runs when the table has rows but all their
            ' dates are NULL.
            If strWhereQuery = "" Then
                .CommandText = "DELETE FROM tbStokBarkod"
                .ExecuteNonQuery()
            End If

            Do While dbReaderMS.Read


                ' Incremental mode: the local row with the same barcode is removed first, so the
                ' insert that follows replaces it rather than adding a second copy.
                If strWhereQuery <> "" Then
                    'Delete First
                    .CommandText = "DELETE FROM tbStokBarkod" & _
                    " WHERE bar_kodu = '" & Replace(dbReaderMS.Item("bar_kodu") & "", "'", "''") & "'"
                    .ExecuteNonQuery()

                End If
                ' Values are spliced into the SQL text. Text columns have each single quote
                ' doubled so the value stays inside its literal, dates go through SQLDateTime, and
                ' the three numeric columns are appended in their default string form. Appending
                ' "" turns a DBNull text value into a string before Replace.
                .CommandText = "INSERT INTO tbStokBarkod (bar_RECno, bar_lastup_date, bar_kodu, bar_stokkodu, bar_birimpntr, bar_bedenpntr, bar_renkpntr)" & _
                                 " VALUES ("
                .CommandText = .CommandText & dbReaderMS.Item("bar_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReaderMS.Item("bar_lastup_date")) & ","
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("bar_kodu") & "", "'", "''") & "',"
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("bar_stokkodu") & "", "'", "''") & "',"
                .CommandText = .CommandText & dbReaderMS.Item("bar_birimpntr") & ","
                .CommandText = .CommandText & dbReaderMS.Item("bar_bedenpntr") & ","
                .CommandText = .CommandText & dbReaderMS.Item("bar_renkpntr") & ")"

                ' No transaction wraps this loop. Rows written before an error stay in the table, and
                ' the next run then works from their newest date; the rows come in date order, so
                ' none with an older date is left behind.
                .ExecuteNonQuery()
            Loop
            dbReaderMS.Close()
            dbReaderMS = Nothing

            .Dispose()
        End With
       
        ' Return True leaves before the error label, so the handler below runs only when an error
        ' jumps to it.
        Return True

Update_StokBarkod_Error:
        Update_StokBarkod = False

        ' The error is shown and not raised again, so callers see only the False result.
        MsgBox("Update_StokBarkod: StokBarkod Tablosu yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        ' dbReaderMS is still Nothing if the error struck before the server query ran, hence the
        ' check.
        If Not dbReaderMS Is Nothing Then dbReaderMS.Close()

    End Function

    ''' <summary>
    ''' Same incremental copy for tbDepolar from DEPOLAR. Local rows are matched by dep_no, which is
    ''' used unquoted as a number.
    ''' </summary>
    Public Function Update_Depolar() As Boolean
        On Error GoTo Update_Depolar_Error

        Dim dbComm As SqlCeCommand
        Dim dbCommCE As New SqlCeCommand
        dbComm = New SqlCeCommand

        Dim dbCommMS As New SqlCommand
        Dim dbReaderMS As SqlDataReader

        Dim dbReaderCE As SqlCeDataReader

        Dim dtLastUpdate As DateTime
        Dim strWhereQuery As String = ""

        Update_Depolar = False

        ' As in every function here, a closed connection ends the call with False and no message.
        If Not (dbConn.State = ConnectionState.Open) Then
            Exit Function
        End If

        If Not (dbConnCE.State = ConnectionState.Open) Then
            Exit Function
        End If

        dbComm.Connection = dbConnCE

        strWhereQuery = ""
        dbComm.CommandText = "SELECT MAX(dep_lastup_date) as dtLastUpdate FROM tbDepolar"
        dbReaderCE = dbComm.ExecuteReader
        If dbReaderCE.Read Then
            If Not (dbReaderCE.Item("dtLastUpdate") Is DBNull.Value) Then
                dtLastUpdate = dbReaderCE.Item("dtLastUpdate")
                ' The local date is carried over as an inclusive lower bound, so boundary rows are
                ' re-fetched and replaced through the delete below.
                strWhereQuery = " AND (dep_lastup_date) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbComm.Dispose()


        dbCommMS.Connection = dbConn
        dbCommMS.CommandText = "SELECT dep_RECno, dep_lastup_date, dep_no, dep_adi        " & _
                        " FROM DEPOLAR" & _
                        " WHERE  dep_RECno>=0 " & _
                        " " & strWhereQuery & " ORDER BY dep_lastup_date,dep_RECno "
        dbReaderMS = dbCommMS.ExecuteReader

        dbCommCE.Connection = dbConnCE

        With dbCommCE

            ' With no local date, the whole table is cleared before every server row is inserted.
            If strWhereQuery = "" Then
                .CommandText = "DELETE FROM tbDepolar"
                .ExecuteNonQuery()
            End If

            Do While dbReaderMS.Read


                ' dep_no is appended without quotes, so a DBNull value leaves the comparison
                ' without a right-hand side. The resulting SQL error lands in the handler.
                If strWhereQuery <> "" Then
                    'Delete First
                    .CommandText = "DELETE FROM tbDepolar" & _
                    " WHERE dep_no =" & dbReaderMS.Item("dep_no")
                    .ExecuteNonQuery()

                End If
                .CommandText = "INSERT INTO tbDepolar (dep_RECno, dep_lastup_date, dep_no, dep_adi)" & _
                                 " VALUES ("
                .CommandText = .CommandText & dbReaderMS.Item("dep_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReaderMS.Item("dep_lastup_date")) & ","
                .CommandText = .CommandText & dbReaderMS.Item("dep_no") & ","
                ' In dep_adi a single quote is replaced by a space instead of being doubled, so
                ' the stored name differs from the server's at that character.
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("dep_adi") & "", "'", " ") & "')"

                .ExecuteNonQuery()
            Loop
            dbReaderMS.Close()
            dbReaderMS = Nothing

            .Dispose()
        End With

        Return True

Update_Depolar_Error:
        Update_Depolar = False

        MsgBox("Update_Depolar: Depolar yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        If Not dbReaderMS Is Nothing Then dbReaderMS.Close()

    End Function

    ''' <summary>
    ''' Same incremental copy for tbFiyatTanim from STOK_SATIS_FIYAT_LISTE_TANIMLARI. Local rows are
    ''' matched by the numeric sfl_sirano.
    ''' </summary>
    Public Function Update_Fiyat_Tanimlari() As Boolean
        On Error GoTo Update_Fiyat_Tanimlari_Error

        Dim dbComm As SqlCeCommand
        Dim dbCommCE As New SqlCeCommand
        dbComm = New SqlCeCommand

        Dim dbCommMS As New SqlCommand
        Dim dbReaderMS As SqlDataReader

        Dim dbReaderCE As SqlCeDataReader

        Dim dtLastUpdate As DateTime
        Dim strWhereQuery As String = ""

        Update_Fiyat_Tanimlari = False

        If Not (dbConn.State = ConnectionState.Open) Then
            Exit Function
        End If

        If Not (dbConnCE.State = ConnectionState.Open) Then
            Exit Function
        End If

        dbComm.Connection = dbConnCE

        strWhereQuery = ""
        dbComm.CommandText = "SELECT MAX(sfl_lastup_date) as dtLastUpdate FROM tbFiyatTanim"
        dbReaderCE = dbComm.ExecuteReader
        If dbReaderCE.Read Then
            If Not (dbReaderCE.Item("dtLastUpdate") Is DBNull.Value) Then
                dtLastUpdate = dbReaderCE.Item("dtLastUpdate")
                ' An empty tbFiyatTanim leaves this clause empty and triggers the full reload
                ' below.
                strWhereQuery = " AND (sfl_lastup_date) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbComm.Dispose()


        dbCommMS.Connection = dbConn
        dbCommMS.CommandText = "SELECT sfl_RECno, sfl_lastup_date, sfl_sirano, sfl_aciklama        " & _
                        " FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI" & _
                        " WHERE  sfl_RECno>=0 " & _
                        " " & strWhereQuery & " ORDER BY sfl_lastup_date,sfl_RECno "
        dbReaderMS = dbCommMS.ExecuteReader

        dbCommCE.Connection = dbConnCE

        With dbCommCE

            If strWhereQuery = "" Then
                .CommandText = "DELETE FROM tbFiyatTanim"
                .ExecuteNonQuery()
            End If

            Do While dbReaderMS.Read


                ' Removing by sfl_sirano means that a server row whose date moved forward replaces
                ' its older local copy.
                If strWhereQuery <> "" Then
                    'Delete First
                    .CommandText = "DELETE FROM tbFiyatTanim" & _
                    " WHERE sfl_sirano =" & dbReaderMS.Item("sfl_sirano")
                    .ExecuteNonQuery()

                End If
                .CommandText = "INSERT INTO tbFiyatTanim (sfl_RECno, sfl_lastup_date, sfl_sirano, sfl_aciklama )" & _
                                 " VALUES ("
                .CommandText = .CommandText & dbReaderMS.Item("sfl_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReaderMS.Item("sfl_lastup_date")) & ","
                .CommandText = .CommandText & dbReaderMS.Item("sfl_sirano") & ","
                ' sfl_aciklama gets the same quote-to-space treatment as the other descriptive
                ' text columns, while key text elsewhere has its quotes doubled.
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("sfl_aciklama") & "", "'", " ") & "')"


                .ExecuteNonQuery()
            Loop
            dbReaderMS.Close()
            dbReaderMS = Nothing

            .Dispose()
        End With

        Return True

Update_Fiyat_Tanimlari_Error:
        Update_Fiyat_Tanimlari = False

        MsgBox("Update_Fiyat_Tanimlari: Fiyat Tanımları yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        If Not dbReaderMS Is Nothing Then dbReaderMS.Close()

    End Function

    ''' <summary>
    ''' Same incremental copy for tbFiyatlar from STOK_SATIS_FIYAT_LISTELERI. Unlike the other
    ''' functions, this one matches local rows by the server record number sfiyat_RECno.
    ''' </summary>
    Public Function Update_Fiyatlari() As Boolean
        On Error GoTo Update_Fiyatlari_Error

        Dim dbComm As SqlCeCommand
        Dim dbCommCE As New SqlCeCommand
        dbComm = New SqlCeCommand

        Dim dbCommMS As New SqlCommand
        Dim dbReaderMS As SqlDataReader

        Dim dbReaderCE As SqlCeDataReader

        Dim dtLastUpdate As DateTime
        Dim strWhereQuery As String = ""

        Update_Fiyatlari = False

        If Not (dbConn.State = ConnectionState.Open) Then
            Exit Function
        End If

        If Not (dbConnCE.State = ConnectionState.Open) Then
            Exit Function
        End If

        dbComm.Connection = dbConnCE

        strWhereQuery = ""
        dbComm.CommandText = "SELECT MAX(sfiyat_lastup_date) as dtLastUpdate FROM tbFiyatlar"
        dbReaderCE = dbComm.ExecuteReader
        If dbReaderCE.Read Then
            If Not (dbReaderCE.Item("dtLastUpdate") Is DBNull.Value) Then
                dtLastUpdate = dbReaderCE.Item("dtLastUpdate")
                ' Only price rows changed at or after the newest local date are re-read, so a full
                ' reload happens only while tbFiyatlar is empty or has no dates.
                strWhereQuery = " AND (sfiyat_lastup_date) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbComm.Dispose()


        dbCommMS.Connection = dbConn
        dbCommMS.CommandText = "SELECT sfiyat_RECno, sfiyat_lastup_date, sfiyat_stokkod, sfiyat_listesirano, sfiyat_fiyati, sfiyat_iskontokod        " & _
                        " FROM STOK_SATIS_FIYAT_LISTELERI" & _
                        " WHERE  sfiyat_RECno>=0 " & _
                        " " & strWhereQuery & " ORDER BY sfiyat_lastup_date,sfiyat_RECno "
        dbReaderMS = dbCommMS.ExecuteReader

        dbCommCE.Connection = dbConnCE

        With dbCommCE

            If strWhereQuery = "" Then
                .CommandText = "DELETE FROM tbFiyatlar"
                .ExecuteNonQuery()
            End If

            Do While dbReaderMS.Read


                ' This delete matches on sfiyat_RECno, so only the local copy of the fetched row is
                ' removed; the other rows of that stock and list (other warehouses or payment
                ' plans) stay. The fetched row is then inserted back.
                If strWhereQuery <> "" Then
                    'Delete First
                    .CommandText = "DELETE FROM tbFiyatlar" & _
                    " WHERE sfiyat_RECno =" & dbReaderMS.Item("sfiyat_RECno")
                    .ExecuteNonQuery()

                End If
                .CommandText = "INSERT INTO tbFiyatlar (sfiyat_RECno, sfiyat_lastup_date, sfiyat_stokkod, sfiyat_listesirano, sfiyat_fiyati, sfiyat_iskontokod )" & _
                                 " VALUES ("
                .CommandText = .CommandText & dbReaderMS.Item("sfiyat_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReaderMS.Item("sfiyat_lastup_date")) & ","
                ' The stock code keeps its quotes doubled because it is text that identifies a
                ' row.
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("sfiyat_stokkod") & "", "'", "''") & "',"
                .CommandText = .CommandText & dbReaderMS.Item("sfiyat_listesirano") & ","
                ' Only the price passes through CommaToPoint; the list number and the record
                ' number are appended as they are.
                .CommandText = .CommandText & CommaToPoint(dbReaderMS.Item("sfiyat_fiyati")) & ","
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("sfiyat_iskontokod") & "", "'", "''") & "')"


                .ExecuteNonQuery()
            Loop
            dbReaderMS.Close()
            dbReaderMS = Nothing

            .Dispose()
        End With

        Return True

Update_Fiyatlari_Error:
        Update_Fiyatlari = False

        MsgBox("Update_Fiyatlari: Fiyatlar yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        If Not dbReaderMS Is Nothing Then dbReaderMS.Close()
    End Function

    ''' <summary>
    ''' Copies tbPersonel from CARI_PERSONEL_TANIMLARI. The local table uses per_ column names while
    ''' the server uses cari_per_ names, so each value is read under one name and written under the
    ''' other. Local rows are matched by per_kod against the server's cari_per_kod.
    ''' </summary>
    Public Function Update_Personel() As Boolean
        On Error GoTo Update_Personel_Error

        Dim dbComm As SqlCeCommand
        Dim dbCommCE As New SqlCeCommand
        dbComm = New SqlCeCommand

        Dim dbCommMS As New SqlCommand
        Dim dbReaderMS As SqlDataReader

        Dim dbReaderCE As SqlCeDataReader

        Dim dtLastUpdate As DateTime
        Dim strWhereQuery As String = ""

        Update_Personel = False

        If Not (dbConn.State = ConnectionState.Open) Then
            Exit Function
        End If

        If Not (dbConnCE.State = ConnectionState.Open) Then
            Exit Function
        End If

        dbComm.Connection = dbConnCE

        strWhereQuery = ""
        ' The newest date is read from the local per_lastup_date column.
        dbComm.CommandText = "SELECT MAX(per_lastup_date) as dtLastUpdate FROM tbPersonel"
        dbReaderCE = dbComm.ExecuteReader
        If dbReaderCE.Read Then
            If Not (dbReaderCE.Item("dtLastUpdate") Is DBNull.Value) Then
                dtLastUpdate = dbReaderCE.Item("dtLastUpdate")
                ' The filter compares the local maximum with the server's cari_per_lastup_date,
                ' the column that feeds per_lastup_date on insert.
                strWhereQuery = " AND (cari_per_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbComm.Dispose()


        dbCommMS.Connection = dbConn
        ' cari_per_soyadi is fetched only to be merged into the name below; tbPersonel has no
        ' column of its own for it.
        dbCommMS.CommandText = "SELECT cari_per_RECno, cari_per_lastup_date, cari_per_kod, cari_per_adi,cari_per_soyadi        " & _
                        " FROM CARI_PERSONEL_TANIMLARI" & _
                        " WHERE  (cari_per_RECno>=0) " & _
                        strWhereQuery & " ORDER BY cari_per_lastup_date,cari_per_RECno "
        dbReaderMS = dbCommMS.ExecuteReader

        dbCommCE.Connection = dbConnCE

        With dbCommCE

            If strWhereQuery = "" Then
                .CommandText = "DELETE FROM tbPersonel"
                .ExecuteNonQuery()
            End If

            Do While dbReaderMS.Read

                If strWhereQuery <> "" Then
                    'Delete First
                    .CommandText = "DELETE FROM tbPersonel" & _
                    " WHERE per_kod = '" & Replace(dbReaderMS.Item("cari_per_kod") & "", "'", "''") & "'"
                    .ExecuteNonQuery()

                End If
                .CommandText = "INSERT INTO tbPersonel (per_RECno, per_lastup_date, per_kod, per_adi)" & _
                                 " VALUES ("
                .CommandText = .CommandText & dbReaderMS.Item("cari_per_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReaderMS.Item("cari_per_lastup_date")) & ","
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("cari_per_kod") & "", "'", "''") & "',"
                ' First and last name are joined with a space into the single per_adi column, and
                ' quotes in either become spaces. Example: empty first and last names store a
                ' single space.
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("cari_per_adi") & " " & dbReaderMS.Item("cari_per_soyadi"), "'", " ") & "')"

                .ExecuteNonQuery()
            Loop
            dbReaderMS.Close()
            dbReaderMS = Nothing

            .Dispose()
        End With

        Return True

Update_Personel_Error:
        Update_Personel = False

        ' The handler reports the failure and returns False, the same as in the other functions.
        MsgBox("Update_Personel: Personeller yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        If Not dbReaderMS Is Nothing Then dbReaderMS.Close()


    End Function

    ''' <summary>
    ''' Same incremental copy for tbSorMerkez from SORUMLULUK_MERKEZLERI. Local rows are matched by
    ''' som_kod, which is quoted text.
    ''' </summary>
    Public Function Update_SorMerkez() As Boolean
        On Error GoTo Update_SorMerkez_Error

        Dim dbComm As SqlCeCommand
        Dim dbCommCE As New SqlCeCommand
        dbComm = New SqlCeCommand

        Dim dbCommMS As New SqlCommand
        Dim dbReaderMS As SqlDataReader

        Dim dbReaderCE As SqlCeDataReader

        Dim dtLastUpdate As DateTime
        Dim strWhereQuery As String = ""

        Update_SorMerkez = False

        If Not (dbConn.State = ConnectionState.Open) Then
            Exit Function
        End If

        If Not (dbConnCE.State = ConnectionState.Open) Then
            Exit Function
        End If

        dbComm.Connection = dbConnCE

        strWhereQuery = ""
        dbComm.CommandText = "SELECT MAX(som_lastup_date) as dtLastUpdate FROM tbSorMerkez"
        dbReaderCE = dbComm.ExecuteReader
        If dbReaderCE.Read Then
            If Not (dbReaderCE.Item("dtLastUpdate") Is DBNull.Value) Then
                dtLastUpdate = dbReaderCE.Item("dtLastUpdate")
                ' The clause begins with a space and AND, so it can follow the closing parenthesis
                ' of the base condition directly.
                strWhereQuery = " AND (som_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbComm.Dispose()


        dbCommMS.Connection = dbConn
        dbCommMS.CommandText = "SELECT som_RECno, som_lastup_date, som_kod, som_isim        " & _
                        " FROM SORUMLULUK_MERKEZLERI" & _
                        " WHERE  (som_RECno>=0)" & _
                        strWhereQuery & " ORDER BY som_lastup_date,som_RECno "

        dbReaderMS = dbCommMS.ExecuteReader

        dbCommCE.Connection = dbConnCE

        With dbCommCE

            ' Clearing the table first on a full reload keeps the rows inserted below from joining
            ' any leftovers that have no date.
            If strWhereQuery = "" Then
                .CommandText = "DELETE FROM tbSorMerkez"
                .ExecuteNonQuery()
            End If

            Do While dbReaderMS.Read


                If strWhereQuery <> "" Then
                    'Delete First
                    .CommandText = "DELETE FROM tbSorMerkez" & _
                    " WHERE som_kod = '" & Replace(dbReaderMS.Item("som_kod") & "", "'", "''") & "'"
                    .ExecuteNonQuery()

                End If
                .CommandText = "INSERT INTO tbSorMerkez (som_RECno, som_lastup_date, som_kod, som_isim)" & _
                                 " VALUES ("
                .CommandText = .CommandText & dbReaderMS.Item("som_RECno") & ","
                .CommandText = .CommandText & SQLDateTime(dbReaderMS.Item("som_lastup_date")) & ","
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("som_kod") & "", "'", "''") & "',"
                ' som_isim has its quotes turned into spaces, like the other name columns.
                .CommandText = .CommandText & "'" & Replace(dbReaderMS.Item("som_isim") & "", "'", " ") & "')"

                .ExecuteNonQuery()
            Loop
            dbReaderMS.Close()
            dbReaderMS = Nothing

            .Dispose()
        End With

        Return True

Update_SorMerkez_Error:
        Update_SorMerkez = False

        ' After this message the function returns the False set just above.
        MsgBox("Update_SorMerkez: Sorumluluk merkezleri yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        If Not dbReaderMS Is Nothing Then dbReaderMS.Close()
    End Function


End Module
