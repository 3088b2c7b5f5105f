' Copies the rows of STOK_RENK_TANIMLARI from the SQL Server connection dbConn into the local SQL
' Server Compact table tbStokRenk on dbConnCE. The newest rnk_lastup_date already stored locally
' picks the mode. With no such date, the local table is emptied and every source row is copied.
' Otherwise only source rows changed on or after that date are fetched, and each one replaces its
' local copy with the same rnk_kodu. Both connections must be opened elsewhere before the call.
' The function returns True on success and False when a connection is closed or a step fails, and
' it shows a message box only when an error is raised.
Imports CyneTec.modMain
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Module modDatabase

    Public Function Update_StokRenk() As Boolean
        ' Any runtime error from here on jumps to hata. There the result stays False, the source
        ' reader and both copy commands are released, and the error number and text are shown.
        On Error GoTo hata
        Dim cmdMsSqlCE As New SqlCeCommand
        Dim cmd_CE As New SqlCeCommand
        Dim cmdLogo As New SqlCommand
        ' Holds the newest change date already in the local table. It is read only when the MAX
        ' query returns a non-NULL value.
        Dim dtLastUpdate As DateTime
        Dim dtrLogo As SqlClient.SqlDataReader
        Dim drrCE As SqlServerCe.SqlCeDataReader
        ' Acts as the mode flag for the rest of the function. Empty means a full reload, and
        ' non-empty means an incremental copy. The branches before the loop and inside it both
        ' test it.
        Dim sWhere As String = ""

        Update_StokRenk = False
        ' The function never opens a connection itself. If either one is not open, it returns
        ' False without showing a message.
        If dbConn.State <> ConnectionState.Open Then Exit Function
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        cmd_CE.Connection = dbConnCE
        sWhere = ""
        ' MAX always returns one row. The value is NULL when the local table is empty or none of
        ' its rows has a date, and that case leads to a full reload.
        cmd_CE.CommandText = "SELECT MAX(rnk_lastup_date) as dtLastUpdate FROM tbStokRenk"
        drrCE = cmd_CE.ExecuteReader
        If drrCE.Read Then
            If drrCE("dtLastUpdate") IsNot DBNull.Value Then
                dtLastUpdate = drrCE("dtLastUpdate")
                ' The filter uses >= rather than >, so rows sharing the newest local date are
                ' fetched again. For example, if the local maximum is 10:00 and the source has
                ' rows at 10:00 and 10:05, both come back. The 10:00 row is deleted by code and
                ' reinserted, so it does not appear twice.
                sWhere = " AND (rnk_lastup_date ) >=" & SQLDateTime(dtLastUpdate) & "  "
            End If
        End If
        ' The local reader and its command are released here, before the copy phase issues its own
        ' commands on dbConnCE.
        drrCE.Close()
        drrCE.Dispose()
        cmd_CE.Dispose()

        cmdLogo.Connection = dbConn
        ' This select list and the INSERT column list below must keep the same order and count:
        ' four leading columns and then kirilim 1 to 60. Each VALUES line depends on that order.
        ' Within one date, rows are sorted by rnk_RECno.
        cmdLogo.CommandText = "SELECT     rnk_RECno, rnk_lastup_date, rnk_kodu, rnk_ismi, rnk_kirilim_1, rnk_kirilim_2, rnk_kirilim_3, rnk_kirilim_4, rnk_kirilim_5, rnk_kirilim_6, rnk_kirilim_7, rnk_kirilim_8, rnk_kirilim_9, rnk_kirilim_10, rnk_kirilim_11, rnk_kirilim_12, rnk_kirilim_13, rnk_kirilim_14, " & _
                            " rnk_kirilim_15, rnk_kirilim_16, rnk_kirilim_17, rnk_kirilim_18, rnk_kirilim_19, rnk_kirilim_20, rnk_kirilim_21, rnk_kirilim_22, rnk_kirilim_23, rnk_kirilim_24, rnk_kirilim_25, rnk_kirilim_26, rnk_kirilim_27, rnk_kirilim_28, rnk_kirilim_29, rnk_kirilim_30, rnk_kirilim_31, rnk_kirilim_32, rnk_kirilim_33, rnk_kirilim_34, rnk_kirilim_35, rnk_kirilim_36, rnk_kirilim_37, rnk_kirilim_38, rnk_kirilim_39, rnk_kirilim_40, rnk_kirilim_41, rnk_kirilim_42, rnk_kirilim_43, rnk_kirilim_44, rnk_kirilim_45, rnk_kirilim_46, rnk_kirilim_47, rnk_kirilim_48, rnk_kirilim_49, rnk_kirilim_50, rnk_kirilim_51, rnk_kirilim_52, rnk_kirilim_53, rnk_kirilim_54, rnk_kirilim_55, rnk_kirilim_56, rnk_kirilim_57, rnk_kirilim_58, rnk_kirilim_59, rnk_kirilim_60 " & _
                            " FROM STOK_RENK_TANIMLARI" & _
                            " WHERE rnk_RECno>=0  " & sWhere & " ORDER BY rnk_lastup_date,rnk_RECno "

        ' The source reader stays open on dbConn for the whole loop. Every write goes through a
        ' separate command on dbConnCE.
        dtrLogo = cmdLogo.ExecuteReader

        cmdMsSqlCE.Connection = dbConnCE
        With cmdMsSqlCE
            If sWhere = "" Then
                ' In full mode the local table is wiped before any source row is read. If the
                ' source returns no rows, the local table ends up empty.
                .CommandText = "DELETE FROM tbStokRenk"
                .ExecuteNonQuery()
            End If
            Do While dtrLogo.Read
                If sWhere <> "" Then                   'update deniyor
                    ' In incremental mode the local row with the same code is removed before the
                    ' insert, so a changed record replaces its old copy. Quotes are doubled here
                    ' exactly as in the inserted code, so the stored code equals this value.
                    .CommandText = "DELETE FROM tbStokRenk" & " WHERE rnk_kodu = '" & Replace(dtrLogo("rnk_kodu") & "", "'", "''") & "'"
                    .ExecuteNonQuery()
                End If
                'mikro ce
                .CommandText = "INSERT INTO tbStokRenk (rnk_RECno, rnk_lastup_date, rnk_kodu, rnk_ismi, rnk_kirilim_1, rnk_kirilim_2, rnk_kirilim_3, rnk_kirilim_4, rnk_kirilim_5, rnk_kirilim_6, rnk_kirilim_7, rnk_kirilim_8, rnk_kirilim_9, rnk_kirilim_10, rnk_kirilim_11, rnk_kirilim_12, rnk_kirilim_13, rnk_kirilim_14, " & _
                                " rnk_kirilim_15, rnk_kirilim_16, rnk_kirilim_17, rnk_kirilim_18, rnk_kirilim_19, rnk_kirilim_20, rnk_kirilim_21, rnk_kirilim_22, rnk_kirilim_23, rnk_kirilim_24, rnk_kirilim_25, rnk_kirilim_26, rnk_kirilim_27, rnk_kirilim_28, rnk_kirilim_29, rnk_kirilim_30, rnk_kirilim_31, rnk_kirilim_32, rnk_kirilim_33, rnk_kirilim_34, rnk_kirilim_35, rnk_kirilim_36, rnk_kirilim_37, rnk_kirilim_38, rnk_kirilim_39, rnk_kirilim_40, rnk_kirilim_41, rnk_kirilim_42, rnk_kirilim_43, rnk_kirilim_44, rnk_kirilim_45, rnk_kirilim_46, rnk_kirilim_47, rnk_kirilim_48, rnk_kirilim_49, rnk_kirilim_50, rnk_kirilim_51, rnk_kirilim_52, rnk_kirilim_53, rnk_kirilim_54, rnk_kirilim_55, rnk_kirilim_56, rnk_kirilim_57, rnk_kirilim_58, rnk_kirilim_59, rnk_kirilim_60 )" & _
                                " VALUES ("
                ' rnk_RECno goes into the text unquoted, as a number.
                .CommandText = .CommandText & dtrLogo("rnk_RECno") & ","
                ' The date passes through SQLDateTime, the same helper that builds the incremental
                ' filter above.
                .CommandText = .CommandText & SQLDateTime(dtrLogo("rnk_lastup_date")) & ","
                ' The code keeps its quotes by doubling them, so the stored rnk_kodu matches the
                ' source exactly. The per-row delete in incremental mode relies on that match.
                .CommandText = .CommandText & "'" & Replace(dtrLogo("rnk_kodu") & "", "'", "''") & "'" & ","
                ' A NULL code, name or kirilim column becomes an empty string through the & ""
                ' concatenation.
                .CommandText = .CommandText & "'" & Replace(dtrLogo("rnk_ismi") & "", "'", " ") & "'" & ","
                ' For the name above and for every kirilim column, a quote is replaced by a space
                ' rather than escaped. A value written O'B is therefore stored locally as O B.
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_1") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_2") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_3") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_4") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_5") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_6") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_7") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_8") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_9") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_10") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_11") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_12") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_13") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_14") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_15") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_16") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_17") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_18") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_19") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_20") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_21") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_22") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_23") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_24") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_25") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_26") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_27") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_28") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_29") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_30") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_31") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_32") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_33") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_34") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_35") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_36") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_37") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_38") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_39") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_40") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_41") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_42") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_43") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_44") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_45") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_46") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_47") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_48") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_49") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_50") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_51") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_52") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_53") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_54") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_55") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_56") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_57") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_58") & "", "'", " ")) & "'" & ","
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_59") & "", "'", " ")) & "'" & ","
                ' The last kirilim value closes the VALUES list with a parenthesis instead of a
                ' comma.
                .CommandText = .CommandText & "'" & (Replace(dtrLogo("rnk_kirilim_60") & "", "'", " ")) & "'" & ")"
                ' Each source row produces one INSERT, run on its own as soon as its text is
                ' complete.
                .ExecuteNonQuery()

            Loop
            ' The source reader is closed only after every row has been copied. The .Dispose below
            ' releases the local copy command.
            dtrLogo.Close()
            dtrLogo = Nothing
            .Dispose()
        End With
        ' No transaction is used, so rows written before an error stay in the local table. Rows
        ' come oldest change first, so those rows hold no date newer than a row not yet copied,
        ' and the next run's >= on the newest local date fetches every row not copied.
        Update_StokRenk = True
        ' This exit keeps the success path from falling through into hata and turning the result
        ' back to False.
        Exit Function
hata:
        Update_StokRenk = False
        ' dtrLogo is Nothing if the error came before the source query ran, so it is closed only
        ' when it is set.
        If Not dtrLogo Is Nothing Then dtrLogo.Close()
        cmdLogo.Dispose()
        cmdMsSqlCE.Dispose()
        ' The message shows the Visual Basic error number and description. The caller still
        ' receives False and has to handle that result itself.
        MsgBox("Update_StokRenk: StokRenk Tablosu yüklenemedi!" & vbNewLine & "Hata:" & Err().Number & "-" & Err().Description)
    End Function

End Module
