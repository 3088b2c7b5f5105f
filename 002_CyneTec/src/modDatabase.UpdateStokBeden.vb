' Copies the rows of STOK_BEDEN_TANIMLARI from the SQL Server connection dbConn into the local SQL
' Server Compact table tbStokBeden on dbConnCE. Update_StokBeden first reads the newest
' bdn_lastup_date already stored locally. It then either reloads the whole table or fetches only
' rows stamped at or after that date, and writes each row with one INSERT statement built as text.
' Both connections must already be open, since the function opens none of them. Any runtime error
' jumps to the handler, which shows a message box and returns False.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe


Partial Module modDatabase

    ''' <summary>
    ''' Returns True only after every fetched row has been inserted. It returns False, with no
    ''' message, when either connection is not open.
    ''' </summary>
    Public Function Update_StokBeden() As Boolean

        ' No transaction is opened, so rows deleted or inserted before an error stay that way in
        ' tbStokBeden when control reaches líHata.
        On Error GoTo líHata

        Dim cmdCEL As SqlCeCommand = New SqlCeCommand
        Dim cmdCEY As SqlCeCommand = New SqlCeCommand
        Dim cmdSQL As SqlCommand = New SqlCommand
        Dim dtLastUpdate As Date
        Dim drdSQL As SqlDataReader
        Dim drdCEL As SqlCeDataReader
        Dim stSQL As String

        ' bSonuc is never set to True; it only carries False out of the early exits and the error
        ' handler.
        Dim bSonuc As Boolean = False

        stSQL = ""


        If dbConn.State <> ConnectionState.Open Then Return bSonuc
        If dbConnCE.State <> ConnectionState.Open Then Return bSonuc

        'PDA'deki Last Update Tarihini Bul 
        cmdCEL.Connection = dbConnCE
        stSQL = ""
        ' MAX always yields one row. Its value is NULL when tbStokBeden is empty, which the DBNull
        ' test below turns into a full reload.
        cmdCEL.CommandText = "SELECT MAX(bdn_lastup_date) as dtLastUpdate FROM tbStokBeden"
        drdCEL = cmdCEL.ExecuteReader()
        If drdCEL.Read() Then
            If drdCEL.Item("dtLastUpdate") IsNot DBNull.Value Then
                dtLastUpdate = CDate(drdCEL.Item("dtLastUpdate"))

                ' The filter uses >=, so rows carrying exactly the newest local timestamp are
                ' fetched again. An empty stSQL also serves as the full-reload flag tested at 61
                ' and 68.
                stSQL = " AND (bdn_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "

            End If

        End If

        drdCEL.Close()
        drdCEL.Dispose()
        cmdCEL.Dispose()


        'WinXP'deki Kayıtlari PDA'ye Insert Et
        cmdSQL.Connection = dbConn
        ' The fixed condition bdn_RECno>=0 lets stSQL be appended as an extra AND clause. Ordering
        ' by date and then RECno applies changes oldest first.
        cmdSQL.CommandText = "SELECT     bdn_RECno, bdn_lastup_date, bdn_kodu, bdn_ismi, bdn_kirilim_1, bdn_kirilim_2, bdn_kirilim_3, bdn_kirilim_4, bdn_kirilim_5, bdn_kirilim_6, bdn_kirilim_7, bdn_kirilim_8, bdn_kirilim_9, bdn_kirilim_10, bdn_kirilim_11, bdn_kirilim_12, bdn_kirilim_13, bdn_kirilim_14, " & _
                                " bdn_kirilim_15, bdn_kirilim_16, bdn_kirilim_17, bdn_kirilim_18, bdn_kirilim_19, bdn_kirilim_20, bdn_kirilim_21, bdn_kirilim_22, bdn_kirilim_23, bdn_kirilim_24, bdn_kirilim_25, bdn_kirilim_26, bdn_kirilim_27, bdn_kirilim_28, bdn_kirilim_29, bdn_kirilim_30, bdn_kirilim_31, bdn_kirilim_32, bdn_kirilim_33, bdn_kirilim_34, bdn_kirilim_35, bdn_kirilim_36, bdn_kirilim_37, bdn_kirilim_38, bdn_kirilim_39, bdn_kirilim_40 " & _
                                "FROM STOK_BEDEN_TANIMLARI WHERE bdn_RECno>=0  " & stSQL & " ORDER BY bdn_lastup_date,bdn_RECno "

        ' This reader stays open on dbConn for the whole loop, while all writes go through cmdCEY
        ' on the separate Compact connection.
        drdSQL = cmdSQL.ExecuteReader()


        cmdCEY.Connection = dbConnCE

        With cmdCEY

            If stSQL = "" Then
                ' In full-reload mode the local table is emptied first. If the server then returns
                ' no rows, tbStokBeden is left empty.
                .CommandText = "DELETE FROM tbStokBeden"
                .ExecuteNonQuery()
            End If

            Do Until drdSQL.Read = False

                If stSQL <> "" Then
                    ' In incremental mode each incoming code is deleted before it is inserted. For
                    ' example, a row re-fetched because its timestamp equals the local maximum
                    ' would otherwise be stored a second time.
                    .CommandText = "DELETE FROM tbStokBeden WHERE bdn_kodu = '" & Replace(drdSQL.Item("bdn_kodu").ToString(), "'", "''") & "'"
                    .ExecuteNonQuery()
                End If

                .CommandText = "INSERT INTO tbStokBeden (bdn_RECno, bdn_lastup_date, bdn_kodu, bdn_ismi, bdn_kirilim_1, bdn_kirilim_2, bdn_kirilim_3, bdn_kirilim_4, bdn_kirilim_5, bdn_kirilim_6, bdn_kirilim_7, bdn_kirilim_8, bdn_kirilim_9, bdn_kirilim_10, bdn_kirilim_11, bdn_kirilim_12, bdn_kirilim_13, bdn_kirilim_14, " & _
                                " bdn_kirilim_15, bdn_kirilim_16, bdn_kirilim_17, bdn_kirilim_18, bdn_kirilim_19, bdn_kirilim_20, bdn_kirilim_21, bdn_kirilim_22, bdn_kirilim_23, bdn_kirilim_24, bdn_kirilim_25, bdn_kirilim_26, bdn_kirilim_27, bdn_kirilim_28, bdn_kirilim_29, bdn_kirilim_30, bdn_kirilim_31, bdn_kirilim_32, bdn_kirilim_33, bdn_kirilim_34, bdn_kirilim_35, bdn_kirilim_36, bdn_kirilim_37, bdn_kirilim_38, bdn_kirilim_39, bdn_kirilim_40) " & _
                                 "VALUES ("

                ' bdn_RECno is appended without quotes, as a number written in its string form.
                .CommandText = .CommandText & drdSQL.Item("bdn_RECno") & ","

                .CommandText = .CommandText & SQLDateTime(drdSQL.Item("bdn_lastup_date")) & ","

                ' Here quotes are doubled, so a code such as O'K is written as 'O''K' and stored
                ' unchanged, unlike the columns below.
                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kodu").ToString(), "'", "''") & "',"

                ' Single quotes in the name and in every breakdown column become a space, so "A'B"
                ' is stored as "A B". Like bdn_kodu, these values pass through ToString, so a NULL
                ' here is stored as an empty string.
                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_ismi").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_1").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_2").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_3").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_4").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_5").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_6").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_7").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_8").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_9").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_10").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_11").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_12").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_13").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_14").ToString(), "'", " ") & "',"


                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_15").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_16").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_17").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_18").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_19").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_20").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_21").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_22").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_23").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_24").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_25").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_26").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_27").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_28").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_29").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_30").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_31").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_32").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_33").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_34").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_35").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_36").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_37").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_38").ToString(), "'", " ") & "',"

                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_39").ToString(), "'", " ") & "',"

                ' The last breakdown column closes both the quoted value and the VALUES list. The
                ' column and value counts must stay matched if a column is added.
                .CommandText = .CommandText & "'" & Replace(drdSQL.Item("bdn_kirilim_40").ToString(), "'", " ") & "')"

                .ExecuteNonQuery()

            Loop

            ' Closing the reader ends the read on dbConn. cmdCEY is disposed at the end of the
            ' With block, after its last use.
            drdSQL.Close()
            drdSQL = Nothing

            .Dispose()

        End With

        Return True

' Reached only through On Error, because the success path returns at 180.
líHata:

        bSonuc = False
        ' drdSQL is still Nothing when the failure happened before the server query ran, hence the
        ' Nothing check before closing.
        If drdSQL IsNot Nothing AndAlso Not drdSQL.IsClosed Then drdSQL.Close()
        cmdSQL.Dispose()
        cmdCEY.Dispose()
        ' Chr(13) & Chr(10) puts the error number and description on a second line of the message
        ' box.
        MsgBox("Update_StokBeden: Stok Beden Tablosu yüklenemedi!" & Chr(13) & Chr(10) & "Hata:" & Err.Number & "-" & Err.Description)

        Return bSonuc
    End Function
End Module
