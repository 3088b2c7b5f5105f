' Copies three stock tables from the SQL Server connection dbConn into the local SQL Server CE
' connection dbConnCE: STOKLAR into tbStok, STOK_ANA_GRUPLARI into tbStokAnaGrup and
' STOK_ALT_GRUPLARI into tbStokAltGrup. Each function follows the same path: it reads the newest
' lastup date already stored locally, turns it into a filter, and streams the matching server
' rows. If the local table had no date, it is emptied first; otherwise each incoming row's code is
' deleted locally before the row is inserted again. Both connections must already be open, and the
' functions neither open nor close them. Only Update_Stok wraps its local writes in a transaction.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

#End Region

Partial Module modDatabase

#Region " Transfer Update Fonksiyonlari "
    ''' <summary>
    ''' Copies STOKLAR into tbStok and returns True on success. It returns False if either
    ''' connection is not open or any step raises an error, and the error is shown in a message box.
    ''' The local changes run in one transaction that is rolled back on error, so a failed run
    ''' leaves tbStok as it was before the run.
    ''' </summary>
    Public Function Update_Stok() As Boolean
        ' Any runtime error below jumps to err_, including failed queries and failed conversions
        ' such as CLng on a NULL column. The function then returns False after showing a message.
        On Error GoTo err_

        Dim cmd As New SqlCeCommand
        Dim cmdCE As New SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dtLastUp As DateTime
        Dim dbReader As SqlDataReader
        Dim dbReaderCE As SqlCeDataReader
        Dim sTemp As String = ""
        ' These hold only 0 or 1, and each is written straight into the INSERT text as a number.
        Dim bUygunlukDurumu, bRenk As Long


        '** PDA - CE baglantisi aktifde degilse cik
        If dbConn.State <> ConnectionState.Open Then Return False
        ' The two checks run before any command, so nothing is read or changed when either
        ' connection is closed. That early return shows no message box.
        If dbConnCE.State <> ConnectionState.Open Then Return False

        '** SQL Command initialize
        cmdCE.Connection = dbConnCE

        '** Update config
        sTemp = ""
        ' On an empty table, MAX returns one row holding NULL. That leaves sTemp empty and selects
        ' a full reload instead of an incremental one.
        cmdCE.CommandText = "SELECT MAX(sto_lastup_date) as dtLastUpdate FROM tbStok"
        dbReaderCE = cmdCE.ExecuteReader
        '** Get record(s)
        If dbReaderCE.Read Then
            If Not dbReaderCE.Item("dtLastUpdate") Is System.DBNull.Value Then
                dtLastUp = dbReaderCE.Item("dtLastUpdate")
                ' The filter uses >= so rows stamped exactly at the last copied time are fetched
                ' again. Example: if the local maximum is 10:00 and the server rows are at 09:59,
                ' 10:00 and 10:05, the 10:00 and 10:05 rows are fetched, and the 10:00 row
                ' replaces its own local copy.
                sTemp = " AND (sto_lastup_date) >=" & SQLDateTime(dtLastUp) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        cmdCE.Dispose()

        '** MSSQL - Datareader initialize
        dbCmd.Connection = dbConn
        ' The fixed condition sto_RECno>=0 lets sTemp, which starts with AND, be appended whether
        ' it is empty or not. Columns are later read by name, so their order here does not matter.
        dbCmd.CommandText = "SELECT   sto_RECno, sto_lastup_date, sto_kod, " & _
            "sto_isim, sto_kisa_ismi, " & _
            "sto_bedenli_takip, sto_beden_kodu, sto_renkDetayli, sto_renk_kodu ,sto_altgrup_kod, sto_anagrup_kod, " & _
            "sto_perakende_vergi, sto_toptan_vergi, " & _
            "sto_birim1_ad , sto_birim1_katsayi , sto_birim2_ad , sto_birim2_katsayi , sto_birim3_ad , sto_birim3_katsayi , sto_birim4_ad , sto_birim4_katsayi " & _
            "FROM STOKLAR WHERE sto_RECno>=0  " & sTemp
        ' This reader stays open on dbConn for the whole loop while each row is written to the CE
        ' database through cmd.
        dbReader = dbCmd.ExecuteReader

        '** CE - Command initialize 
        cmd.Connection = dbConnCE
        With cmd
            ' The transaction starts before the full-table DELETE, so the delete and all inserts
            ' commit or roll back together. The rollback in err_ depends on cmd.Transaction being
            ' set here.
            .Transaction = dbConnCE.BeginTransaction()
            '** Tum kayitlari sildir
            If sTemp = "" Then
                ' In full-reload mode the table is emptied once, and the per-row delete in the
                ' loop is skipped.
                .CommandText = "DELETE FROM tbStok"
                .ExecuteNonQuery()
            End If

            While dbReader.Read
                ' In incremental mode, any local row with the same sto_kod is removed first, so a
                ' changed item replaces its old copy instead of duplicating it. Parameters are
                ' cleared because the same command is reused for the delete and for the insert.
                If sTemp <> "" Then
                    '** Degistirilmis kayitlari ayikla
                    .Parameters.Clear()
                    .CommandText = "DELETE FROM tbStok WHERE sto_kod = @sto_kod"
                    .Parameters.AddWithValue("@sto_kod", dbReader.Item("sto_kod").ToString())
                    .ExecuteNonQuery()
                End If
                .Parameters.Clear()
                ' Text columns are bound as named parameters, while numbers and dates are written
                ' into the SQL text. The column list order must match the order in which the
                ' values are appended below.
                .CommandText = "INSERT INTO tbStok " & _
                    "(sto_RECno, sto_lastup_date, sto_kod, " & _
                    "sto_isim, sto_kisa_ismi, " & _
                    "sto_bedenli_takip, sto_beden_kodu,sto_renkDetayli, sto_renk_kodu, sto_altgrup_kod, sto_anagrup_kod," & _
                    "sto_perakende_vergi, sto_toptan_vergi, " & _
                    "sto_birim1_ad , sto_birim1_katsayi , sto_birim2_ad , sto_birim2_katsayi , sto_birim3_ad , sto_birim3_katsayi , sto_birim4_ad , sto_birim4_katsayi  " & _
            ") VALUES ("
                .CommandText = .CommandText & dbReader.Item("sto_RECno") & ","
                ' The server date goes through SQLDateTime and becomes part of the statement text
                ' rather than a parameter.
                .CommandText = .CommandText & SQLDateTime(dbReader.Item("sto_lastup_date")) & ","
                .CommandText = .CommandText & "@sto_kod,"
                .Parameters.AddWithValue("@sto_kod", dbReader.Item("sto_kod").ToString())
                .CommandText = .CommandText & "@sto_isim,"
                ' Single quotes in the name are replaced with spaces before the value is bound.
                .Parameters.AddWithValue("@sto_isim", Replace(dbReader.Item("sto_isim"), "'", " "))
                .CommandText = .CommandText & "@sto_kisa_ismi,"
                .Parameters.AddWithValue("@sto_kisa_ismi", Replace(dbReader.Item("sto_kisa_ismi"), "'", " "))

                '** SIRALAMA TABLO ILE AYNI OLMALI
                If CLng(dbReader.Item("sto_bedenli_takip")) = enmBedenliTakip.Farksiz Then
                    ' Only the exact enmBedenliTakip.Farksiz value becomes 0, and every other
                    ' value becomes 1. A NULL here makes CLng fail and rolls back the whole run
                    ' through err_.
                    bUygunlukDurumu = 0
                Else
                    bUygunlukDurumu = 1
                End If
                .CommandText = .CommandText & bUygunlukDurumu & ","

                .CommandText = .CommandText & "@sto_beden_kodu,"
                .Parameters.AddWithValue("@sto_beden_kodu", dbReader.Item("sto_beden_kodu").ToString())

                ' Same mapping as above: enmRenkDetayli.Farksiz becomes 0, and anything else
                ' becomes 1.
                If CLng(dbReader.Item("sto_renkDetayli")) = enmRenkDetayli.Farksiz Then
                    bRenk = 0
                Else
                    bRenk = 1
                End If
                .CommandText = .CommandText & bRenk & ","

                .CommandText = .CommandText & "@sto_renk_kodu,"
                .Parameters.AddWithValue("@sto_renk_kodu", dbReader.Item("sto_renk_kodu").ToString())
                .CommandText = .CommandText & "@sto_altgrup_kod,"
                .Parameters.AddWithValue("@sto_altgrup_kod", dbReader.Item("sto_altgrup_kod").ToString())

                .CommandText = .CommandText & "@sto_anagrup_kod,"
                .Parameters.AddWithValue("@sto_anagrup_kod", dbReader.Item("sto_anagrup_kod").ToString())
                ' IfDBNull turns a NULL tax rate into 0, so a missing value never breaks the
                ' literal list. The result passes through CommaToPoint before it is placed in the
                ' SQL text.
                .CommandText = .CommandText & CommaToPoint(IfDBNull(dbReader.Item("sto_perakende_vergi"), 0)) & ","
                .CommandText = .CommandText & CommaToPoint(IfDBNull(dbReader.Item("sto_toptan_vergi"), 0)) & ","

                .CommandText = .CommandText & "@sto_birim1_ad,"
                .Parameters.AddWithValue("@sto_birim1_ad", dbReader.Item("sto_birim1_ad").ToString())
                ' Each unit name is bound as a parameter, and its factor is written as a literal
                ' with NULL becoming 0, the same as the tax columns.
                .CommandText = .CommandText & CommaToPoint(IfDBNull(dbReader.Item("sto_birim1_katsayi"), 0)) & ","

                .CommandText = .CommandText & "@sto_birim2_ad,"
                .Parameters.AddWithValue("@sto_birim2_ad", dbReader.Item("sto_birim2_ad").ToString())
                .CommandText = .CommandText & CommaToPoint(IfDBNull(dbReader.Item("sto_birim2_katsayi"), 0)) & ","

                .CommandText = .CommandText & "@sto_birim3_ad,"
                .Parameters.AddWithValue("@sto_birim3_ad", dbReader.Item("sto_birim3_ad").ToString())
                .CommandText = .CommandText & CommaToPoint(IfDBNull(dbReader.Item("sto_birim3_katsayi"), 0)) & ","

                .CommandText = .CommandText & "@sto_birim4_ad,"
                .Parameters.AddWithValue("@sto_birim4_ad", dbReader.Item("sto_birim4_ad").ToString())
                ' The last value closes the VALUES list with ")" instead of a comma.
                .CommandText = .CommandText & CommaToPoint(IfDBNull(dbReader.Item("sto_birim4_katsayi"), 0)) & ")"

                ' There is one INSERT per server row, all inside the same transaction.
                .ExecuteNonQuery()
            End While
            ' The server reader is closed here on success, and in err_ on error.
            dbReader.Close()
            ' Clearing the reference stops err_ from closing the reader again if Commit fails.
            dbReader = Nothing
            .Transaction.Commit()
            ' Cleared so that err_ never rolls back a committed transaction.
            .Transaction = Nothing

            .Dispose()
        End With

        ' This return keeps a successful run from falling through into err_.
        Return True

err_:
        ' The return value is set by assignment here because control reached this point through a
        ' jump and ends at End Function.
        Update_Stok = False
        ' dbReader is Nothing if the error came before ExecuteReader or after the reader was
        ' released. In those cases there is nothing to close.
        If Not dbReader Is Nothing Then dbReader.Close()
        ' The rollback undoes the DELETE and any inserts made so far. It is skipped when the error
        ' came before BeginTransaction or after the commit.
        If Not cmd.Transaction Is Nothing Then cmd.Transaction.Rollback()
        MsgBox("Update_Stok: Stok Tablosu yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Refreshes tbStokAnaGrup from STOK_ANA_GRUPLARI with the same incremental rule as
    ''' Update_Stok, keyed on san_kod, and returns True on success. It writes without a transaction,
    ''' so each DELETE and INSERT takes effect at once. An error partway leaves the rows already
    ''' written, and after a full-table delete it can leave the table empty or partly filled.
    ''' </summary>
    Public Function Update_StokAnaGrup() As Boolean
        On Error GoTo err_

        Dim cmd As New SqlCeCommand
        Dim cmdCE As New SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dtLastUp As DateTime
        Dim dbReader As SqlDataReader
        Dim dbReaderCE As SqlCeDataReader
        Dim sTemp As String = ""


        '** PDA - CE baglantisi aktifde degilse cik
        If dbConn.State <> ConnectionState.Open Then Return False
        If dbConnCE.State <> ConnectionState.Open Then Return False

        '** SQL Command initialize
        cmdCE.Connection = dbConnCE

        '** Update config
        sTemp = ""
        cmdCE.CommandText = "SELECT MAX(san_lastup_date) as dtLastUpdate FROM tbStokAnaGrup"
        dbReaderCE = cmdCE.ExecuteReader
        '** Get record(s)
        If dbReaderCE.Read Then
            If Not dbReaderCE.Item("dtLastUpdate") Is System.DBNull.Value Then
                dtLastUp = dbReaderCE.Item("dtLastUpdate")
                sTemp = " AND (san_lastup_date ) >=" & SQLDateTime(dtLastUp) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        cmdCE.Dispose()

        '** MSSQL - Datareader initialize
        dbCmd.Connection = dbConn
        ' The query filters on san_RECno without selecting it, and the local table has no
        ' record-number column.
        dbCmd.CommandText = "SELECT   san_lastup_date, " & _
            "san_kod, san_isim " & _
            "FROM STOK_ANA_GRUPLARI WHERE san_RECno>=0  " & sTemp
        dbReader = dbCmd.ExecuteReader

        '** CE - Command initialize 
        cmd.Connection = dbConnCE
        With cmd
            '** Tum kayitlari sildir
            If sTemp = "" Then
                ' Without a transaction, this delete is permanent even if a later insert fails.
                .CommandText = "DELETE FROM tbStokAnaGrup"
                .ExecuteNonQuery()
            End If

            While dbReader.Read
                ' In incremental mode, each row first removes any local row with the same san_kod.
                If sTemp <> "" Then
                    '** Degistirilmis kayitlari ayikla
                    .Parameters.Clear()
                    .CommandText = "DELETE FROM tbStokAnaGrup WHERE san_kod = @san_kod"
                    .Parameters.AddWithValue("@san_kod", dbReader.Item("san_kod").ToString())
                    .ExecuteNonQuery()
                End If
                .Parameters.Clear()
                .CommandText = "INSERT INTO tbStokAnaGrup " & _
                    "(san_lastup_date, " & _
                    "san_kod, san_isim" & _
            ") VALUES ("
                .CommandText = .CommandText & SQLDateTime(dbReader.Item("san_lastup_date")) & ","
                .CommandText = .CommandText & "@san_kod,"
                .Parameters.AddWithValue("@san_kod", dbReader.Item("san_kod").ToString())
                ' The name is the last value, so it closes the VALUES list.
                .CommandText = .CommandText & "@san_isim)"
                .Parameters.AddWithValue("@san_isim", Replace(dbReader.Item("san_isim"), "'", " "))

                .ExecuteNonQuery()
            End While
            dbReader.Close()
            dbReader = Nothing

            .Dispose()
        End With

        Return True

err_:
        Update_StokAnaGrup = False
        ' There is no rollback here because this function opens no transaction.
        If Not dbReader Is Nothing Then dbReader.Close()
        MsgBox("Update_StokAnaGrup: Stok Ana Grup Tablosu yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Refreshes tbStokAltGrup from STOK_ALT_GRUPLARI in the same way, keyed on sta_kod, and also
    ''' copies sta_ana_grup_kod. As with the main groups, it writes without a transaction, so a
    ''' failure keeps whatever was deleted or inserted before the error.
    ''' </summary>
    Public Function Update_StokAltGrup() As Boolean
        On Error GoTo err_

        Dim cmd As New SqlCeCommand
        Dim cmdCE As New SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dtLastUp As DateTime
        Dim dbReader As SqlDataReader
        Dim dbReaderCE As SqlCeDataReader
        Dim sTemp As String = ""


        '** PDA - CE baglantisi aktifde degilse cik
        If dbConn.State <> ConnectionState.Open Then Return False
        If dbConnCE.State <> ConnectionState.Open Then Return False

        '** SQL Command initialize
        cmdCE.Connection = dbConnCE

        '** Update config
        sTemp = ""
        cmdCE.CommandText = "SELECT MAX(sta_lastup_date) as dtLastUpdate FROM tbStokAltGrup"
        dbReaderCE = cmdCE.ExecuteReader
        '** Get record(s)
        If dbReaderCE.Read Then
            If Not dbReaderCE.Item("dtLastUpdate") Is System.DBNull.Value Then
                dtLastUp = dbReaderCE.Item("dtLastUpdate")
                ' The >= comparison fetches again the rows stamped at the newest local date, and
                ' the per-row delete below keeps them from being duplicated.
                sTemp = " AND (sta_lastup_date ) >=" & SQLDateTime(dtLastUp) & "  "
            End If
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        cmdCE.Dispose()

        '** MSSQL - Datareader initialize
        dbCmd.Connection = dbConn
        dbCmd.CommandText = "SELECT   sta_lastup_date, " & _
            "sta_kod, sta_isim, sta_ana_grup_kod " & _
            "FROM STOK_ALT_GRUPLARI WHERE sta_RECno>=0  " & sTemp
        dbReader = dbCmd.ExecuteReader

        '** CE - Command initialize 
        cmd.Connection = dbConnCE
        With cmd
            '** Tum kayitlari sildir
            If sTemp = "" Then
                .CommandText = "DELETE FROM tbStokAltGrup"
                .ExecuteNonQuery()
            End If

            While dbReader.Read
                If sTemp <> "" Then
                    '** Degistirilmis kayitlari ayikla
                    .Parameters.Clear()
                    .CommandText = "DELETE FROM tbStokAltGrup WHERE sta_kod = @sta_kod"
                    .Parameters.AddWithValue("@sta_kod", dbReader.Item("sta_kod").ToString())
                    .ExecuteNonQuery()
                End If
                .Parameters.Clear()
                .CommandText = "INSERT INTO tbStokAltGrup " & _
                    "(sta_lastup_date, " & _
                    "sta_kod, sta_isim, " & _
                    "sta_ana_grup_kod" & _
            ") VALUES ("
                .CommandText = .CommandText & SQLDateTime(dbReader.Item("sta_lastup_date")) & ","
                .CommandText = .CommandText & "@sta_kod,"
                .Parameters.AddWithValue("@sta_kod", dbReader.Item("sta_kod").ToString())
                .CommandText = .CommandText & "@sta_isim,"
                .Parameters.AddWithValue("@sta_isim", Replace(dbReader.Item("sta_isim"), "'", " "))
                ' sta_ana_grup_kod is the last value, so it carries the closing parenthesis.
                .CommandText = .CommandText & "@sta_ana_grup_kod)"
                .Parameters.AddWithValue("@sta_ana_grup_kod", dbReader.Item("sta_ana_grup_kod").ToString())

                .ExecuteNonQuery()
            End While
            dbReader.Close()
            dbReader = Nothing

            .Dispose()
        End With

        Return True

err_:
        Update_StokAltGrup = False
        ' The reader is closed only if it was opened and not yet released. The local writes
        ' already made stay in place.
        If Not dbReader Is Nothing Then dbReader.Close()
        MsgBox("Update_StokAltGrup: Stok Alt Grup Tablosu yüklenemedi!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
    End Function

#End Region

End Module
