Imports System.data
Imports System.data.sqlserverce
Imports System.Data.SqlClient
Imports Microsoft.WindowsCE.Forms

Partial Module modDatabase

    ''' <summary>
    ''' Prepares the local mirror tables for server table metadata. Passing True drops any existing
    ''' sysobjectsce, syscolumnsce and systypesce first, so CreateSystemTables rebuilds them empty;
    ''' passing False only creates whichever are missing. The result is CreateSystemTables' result.
    ''' </summary>
    Public Function DownloadTableInformations(ByVal bDownloadSysObjects As Boolean) As Boolean
        On Error GoTo hata
        Dim sonuc As Boolean = False
        Dim bBaglantiAcildi As Boolean = False

        ' The connection is opened here only when dbConn is not already open, and bBaglantiAcildi
        ' records that so only a connection opened by this call is closed again.
        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                Return False
            End If
            bBaglantiAcildi = True
        End If

        Dim dtReader As SqlCeDataReader
        ' Each of the three tables is checked in INFORMATION_SCHEMA.TABLES before its DROP, so a
        ' table that is absent is skipped instead of raising an error.
        If bDownloadSysObjects Then
            Dim drCom As New SqlCeCommand
            Dim dropCom As SqlCeCommand

            drCom.Connection = dbConnCE

            drCom.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='sysobjectsce'"
            dtReader = drCom.ExecuteReader

            If dtReader.Read Then
                dropCom = New SqlCeCommand
                dropCom.Connection = dbConnCE
                dropCom.CommandText = "DROP TABLE sysobjectsce"
                dropCom.ExecuteNonQuery()
                dropCom.Dispose()
            End If
            dtReader.Close()
            dtReader.Dispose()

            drCom.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='syscolumnsce'"
            dtReader = drCom.ExecuteReader

            If dtReader.Read Then
                dropCom = New SqlCeCommand
                dropCom.Connection = dbConnCE
                dropCom.CommandText = "DROP TABLE syscolumnsce"
                dropCom.ExecuteNonQuery()
                dropCom.Dispose()
            End If
            dtReader.Close()
            dtReader.Dispose()

            drCom.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='systypesce'"
            dtReader = drCom.ExecuteReader

            If dtReader.Read Then
                dropCom = New SqlCeCommand
                dropCom.Connection = dbConnCE
                dropCom.CommandText = "DROP TABLE systypesce"
                dropCom.ExecuteNonQuery()
                dropCom.Dispose()
            End If
            dtReader.Close()
            dtReader.Dispose()

            drCom.Dispose()
        End If

        ' This runs in both modes. After the drops it recreates all three tables; otherwise it
        ' adds only the ones not found.
        sonuc = CreateSystemTables()

        If bBaglantiAcildi Then
            StopDBConn()
        End If

        Return sonuc
        Exit Function
hata:

        ' The connection is closed before the message box, but only when this call opened it.
        If bBaglantiAcildi Then
            StopDBConn()
        End If

        If Not dtReader Is Nothing Then
            dtReader.Close()
        End If
        MsgBox("(DownloadTableInformations) Hata:" & CStr(Err.Number) & "-" & Err.Description)
        ' The function's own return variable is never assigned in this method, so this returns
        ' False.
        Return DownloadTableInformations
    End Function

    ''' <summary>
    ''' Creates any of sysobjectsce, syscolumnsce and systypesce that INFORMATION_SCHEMA.TABLES does
    ''' not list, so repeated calls leave existing tables and their rows untouched. It does not open
    ''' a connection itself.
    ''' </summary>
    Public Function CreateSystemTables() As Boolean
        On Error GoTo hata

        ' dbConnCE must already be open. Otherwise the function exits with its default result,
        ' False, and creates nothing.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        Dim bVar As Boolean = False
        Dim drCom As SqlCeCommand
        Dim createcom As New SqlCeCommand
        Dim dtReader As SqlCeDataReader

        createcom.Connection = dbConnCE

        drCom = New SqlCeCommand
        drCom.Connection = dbConnCE
        drCom.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='sysobjectsce'"

        dtReader = drCom.ExecuteReader
        If dtReader.Read Then
            bVar = True
        End If
        dtReader.Close()
        dtReader.Dispose()
        drCom.Dispose()

        ' MID is a local identity key. The id column holds the object id copied from the server,
        ' which is what syscolumnsce rows are joined on.
        If Not bVar Then
            With createcom
                .CommandText = "CREATE TABLE sysobjectsce("
                .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
                .CommandText = .CommandText & " name nvarchar (128) NULL,"
                .CommandText = .CommandText & " id int NULL,"
                .CommandText = .CommandText & " crdate datetime NULL,"
                .CommandText = .CommandText & " refdate datetime NULL)"
                .Connection = dbConnCE
                .ExecuteNonQuery()
            End With
        End If

        ' bVar is reset before each check; without this, finding one table would skip creating the
        ' next.
        bVar = False
        drCom = New SqlCeCommand
        drCom.Connection = dbConnCE
        drCom.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='syscolumnsce'"

        dtReader = drCom.ExecuteReader
        If dtReader.Read Then
            bVar = True
        End If
        dtReader.Close()
        dtReader.Dispose()
        drCom.Dispose()

        If Not bVar Then
            With createcom
                .CommandText = "CREATE TABLE syscolumnsce("
                .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
                .CommandText = .CommandText & " name nvarchar (128) NULL,"
                .CommandText = .CommandText & " id int NULL,"
                .CommandText = .CommandText & " xtype int NULL,"
                .CommandText = .CommandText & " length smallint NULL,"
                .CommandText = .CommandText & " colid smallint NULL,"
                .CommandText = .CommandText & " colorder smallint NULL,"
                .CommandText = .CommandText & " isnullable smallint NULL)"
                .ExecuteNonQuery()
            End With
        End If

        bVar = False
        drCom = New SqlCeCommand
        drCom.Connection = dbConnCE
        drCom.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='systypesce'"

        dtReader = drCom.ExecuteReader
        If dtReader.Read Then
            bVar = True
        End If
        dtReader.Close()
        dtReader.Dispose()
        drCom.Dispose()

        If Not bVar Then
            With createcom
                .CommandText = "CREATE TABLE systypesce("
                .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
                .CommandText = .CommandText & " name nvarchar (128) NULL,"
                .CommandText = .CommandText & " xtype int NULL,"
                .CommandText = .CommandText & " length int NULL)"
                .ExecuteNonQuery()
            End With
        End If

        createcom.Dispose()

        Return True

        Exit Function
' On any error the function returns its default False without a message, closing a reader only if
' one was assigned.
hata:
        If Not IsNothing(dtReader) Then
            dtReader.Close()
        End If
    End Function

    ''' <summary>
    ''' Copies one table's entry from the server's sysobjects and its rows from syscolumns into
    ''' sysobjectsce and syscolumnsce. It returns True on success and False on any error.
    ''' </summary>
    Public Function DownloadSysObjs(ByVal pTable As String) As Boolean
        On Error GoTo hata

        Dim dtReader As SqlClient.SqlDataReader
        Dim com As New SqlClient.SqlCommand
        Dim comCE As New SqlCeCommand
        Dim sysColumns As clsSyscolumns
        Dim sonuc As New ArrayList
        Dim i As Integer
        Dim bDeleteBefore As Boolean = False
        Dim bVar, bBaglantiAcildi As Boolean
        Dim crdate As Date
        Dim refdate As Date
        Dim xID As Integer
        Dim xName As String

        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                Return False
            End If
            bBaglantiAcildi = True
        End If

        ' Rows with the same name are removed first, so the old local entry goes even when the
        ' server now reports a different id. The @name parameter stays bound while the CommandText
        ' changes and is cleared afterwards.
        With comCE
            .Connection = dbConnCE
            .CommandText = "SELECT COUNT(*) as ToplamKayit FROM sysobjectsce WHERE name = @name"
            .Parameters.Add(New SqlCeParameter("@name", If(pTable, "")))
            If IfDBNull(.ExecuteScalar, 0) > 0 Then
                bDeleteBefore = True
            End If
            If bDeleteBefore Then
                .CommandText = "DELETE FROM sysobjectsce WHERE name = @name"
                .ExecuteNonQuery()
            End If
            .Parameters.Clear()
        End With

        With com
            .CommandText = "SELECT name, id,crdate,refdate FROM sysobjects WHERE name = @name"
            .Parameters.Add(New SqlClient.SqlParameter("@name", If(pTable, "")))
            .Connection = dbConn
            dtReader = .ExecuteReader

        End With

        ' Only the first matching row is read. If none matches, xID stays 0 and xName stays
        ' Nothing, and the later steps run with id 0.
        If dtReader.Read Then
            xName = dtReader.Item("name")
            xID = dtReader.Item("id")
            crdate = IfDBNull(dtReader.Item("crdate"), DateSerial(1900, 1, 1))
            refdate = IfDBNull(dtReader.Item("refdate"), DateSerial(1900, 1, 1))
        End If
        dtReader.Close()

        With com
            .Parameters.Clear()
            ' The id is concatenated as a number, so CStr of an Integer cannot carry quotes into
            ' the SQL text.
            .CommandText = "SELECT name, id, xtype,length,colid,colorder,isnullable FROM syscolumns WHERE id = " & CStr(xID)
            dtReader = .ExecuteReader
        End With

        ' All columns are collected into sonuc and the server reader is closed before any local
        ' write begins.
        Do While dtReader.Read
            sysColumns = New clsSyscolumns
            sysColumns.columnName = dtReader.Item("name")
            sysColumns.xtype = dtReader.Item("xtype")
            sysColumns.length = dtReader.Item("length")
            sysColumns.colid = dtReader.Item("colid")
            sysColumns.colorder = dtReader.Item("colorder")
            sysColumns.isnullable = dtReader.Item("isnullable")
            sonuc.Add(sysColumns)
        Loop
        dtReader.Close()

        ' Clearing both tables by id as well as by name makes the inserts below replace the
        ' table's metadata instead of duplicating it.
        With comCE
            .CommandText = "DELETE FROM sysobjectsce WHERE id = " & CStr(xID)
            .Connection = dbConnCE
            .ExecuteNonQuery()

            .CommandText = "DELETE FROM syscolumnsce WHERE id = " & CStr(xID)
            .ExecuteNonQuery()
        End With

        With comCE
            ' Only the name is bound as a parameter. The id and the two dates are written into the
            ' SQL text, with dates formatted by SQLDateTime.
            .CommandText = "INSERT INTO sysobjectsce(name,id,crdate,refdate) VALUES(@name, " & CStr(xID) & ", " & SQLDateTime(crdate) & "," & SQLDateTime(refdate) & ")"
            .Parameters.Add(New SqlCeParameter("@name", If(xName, "")))
            .ExecuteNonQuery()
            .Parameters.Clear()
        End With

        ' One syscolumnsce row is written per collected column, all under the same id as the
        ' sysobjectsce row.
        For i = 0 To sonuc.Count - 1
            sysColumns = sonuc(i)

            With comCE
                .CommandText = "INSERT INTO syscolumnsce(name, id, xtype,length,colid,colorder,isnullable) VALUES(@name, " & CStr(xID) & ", " & CStr(sysColumns.xtype) & "," & CStr(sysColumns.length) & "," & CStr(sysColumns.colid) & "," & CStr(sysColumns.colorder) & "," & CStr(sysColumns.isnullable) & ")"
                .Parameters.Add(New SqlCeParameter("@name", If(sysColumns.columnName, "")))
                .ExecuteNonQuery()
                .Parameters.Clear()
            End With
        Next

        If bBaglantiAcildi Then StopDBConn()

        Return True

        Exit Function
hata:
        ' On error, a connection this call opened is still closed and False is returned. Rows
        ' already deleted or inserted locally are left as they are.
        If Not IsNothing(dtReader) Then
            dtReader.Close()
        End If

        If bBaglantiAcildi Then StopDBConn()

        Return False
    End Function

    ''' <summary>
    ''' Builds a SELECT over the fields in pFields that syscolumnsce lists for the table. Fields it
    ''' does not list are removed from pFields, so the caller's list afterwards matches the query's
    ''' columns. It returns an empty string when the table is unknown or no field matches.
    ''' </summary>
    Function GenerateSelectQuery(ByVal pTableName As String, ByVal pFields As clsFieldList) As String
        On Error GoTo hata
        Dim i As Integer
        Dim bFieldAdded As Boolean
        Dim drCom As New SqlCeCommand
        Dim dtReader As SqlCeDataReader
        Dim sonuc As String
        Dim objectid As Long

        ' The table id comes from the local sysobjectsce. A missing row gives 0 through IfDBNull
        ' and routes to hata, which returns "".
        With drCom
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @name"
            .Parameters.Add(New SqlCeParameter("@name", If(pTableName, "")))
            objectid = IfDBNull(.ExecuteScalar, 0)
            .Parameters.Clear()
        End With

        If objectid <= 0 Then
            GoTo hata
        End If

        sonuc = "SELECT "
        ' Every flag is cleared first, so a bEklendi left True by an earlier call cannot keep a
        ' field that this table lacks.
        For i = 0 To pFields.Count - 1
            pFields.Item(i).bEklendi = False
        Next
        drCom.CommandText = "SELECT name, xtype FROM syscolumnsce WHERE id = " & CStr(objectid)
        dtReader = drCom.ExecuteReader
        ' Names are compared exactly, and each column marks at most the first field with that
        ' name.
        Do While dtReader.Read
            For i = 0 To pFields.Count - 1
                If dtReader.Item("name") = pFields.Item(i).sName Then
                    bFieldAdded = False
                    pFields.Item(i).bEklendi = True
                    Exit For
                End If
            Next
        Loop
        dtReader.Close()
        dtReader.Dispose()
        drCom.Dispose()

        ' The index advances only when a field is kept, because Remove shifts the later items down
        ' one place. For example, with A, B, C where B is unmarked, B is removed and C moves to
        ' index 1, which is checked next.
        i = 0
        Do While i <= pFields.Count - 1
            If Not pFields.Item(i).bEklendi Then
                pFields.Remove(i)
            Else
                i = i + 1
            End If
        Loop

        If pFields.Count = 0 Then
            Return ""
        End If

        For i = 0 To pFields.Count - 1
            sonuc = sonuc & pFields.Item(i).sName & ", "
        Next
        ' Trims the trailing ", ". With fields A and C on table T, the result is "SELECT A, C FROM
        ' T WITH (NOLOCK) ".
        If Len(sonuc) > 2 Then
            sonuc = Mid(sonuc, 1, Len(sonuc) - 2)
        End If

        sonuc = sonuc & " FROM " & pTableName & " WITH (NOLOCK) "

        Return sonuc
        Exit Function
hata:
        If Not IsNothing(dtReader) Then
            dtReader.Close()
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Builds an INSERT with literal values from pFields in list order. It does no column lookup,
    ''' so every field given is written.
    ''' </summary>
    Function GenerateInsertQuery(ByVal pTableName As String, ByRef pFields As clsFieldList) As String
        On Error GoTo hata
        Dim i As Integer
        Dim sorgu As String
        Dim fl As clsFieldL

        sorgu = "INSERT INTO " & pTableName & "("
        For i = 0 To pFields.Count - 1
            sorgu = sorgu & pFields.Item(i).sName
            If i < pFields.Count - 1 Then sorgu = sorgu & ", "
        Next
        sorgu = sorgu & ") VALUES("
        For i = 0 To pFields.Count - 1
            fl = pFields.Item(i)
            ' Text values are quoted, and embedded single quotes become spaces, so O'Neil is
            ' written as 'O Neil'. An empty value falls back to sDefaultValue inside the quotes.
            If fl.sType = "nvarchar" Or fl.sType = "varchar" Then
                sorgu = sorgu & "'"
                If fl.sValue <> "" Then
                    sorgu = sorgu & fl.sValue.Replace("'", " ")
                Else
                    sorgu = sorgu & fl.sDefaultValue
                End If
                sorgu = sorgu & "'"
            ElseIf fl.sType = "smallint" Or fl.sType = "int" Or fl.sType = "float" Or fl.sType = "double" Then
                If CDbl(fl.sValue) <> 0 Then
                    sorgu = sorgu & CommaToPoint(CDbl(fl.sValue))
                Else
                    sorgu = sorgu & fl.sDefaultValue
                End If
            ElseIf fl.sType = "datetime" Then

                ' The string "0" selects the default date. A formatted literal that starts '1-1-1
                ' is rewritten to start '1900-1-1.
                If fl.sValue <> "0" Then
                    sorgu = sorgu & SQLDateTime(CDate(fl.sValue)).Replace("'1-1-1", "'1900-1-1")
                Else
                    sorgu = sorgu & SQLDateTime(CDate(fl.sDefaultValue))
                End If

            End If
            fl = Nothing
            If i < pFields.Count - 1 Then sorgu = sorgu & ", "
        Next
        sorgu = sorgu & ")"

        GenerateInsertQuery = sorgu
        Exit Function
hata:
        ' Any error yields an empty string, so callers must treat "" as failure.
        GenerateInsertQuery = ""
    End Function

    ''' <summary>
    ''' Builds an INSERT for the table's columns as listed in syscolumnsce. Columns missing from
    ''' pFields are appended with type defaults, the prefix plus RECno column is never added, and
    ''' audit columns get the current user number or GETDATE().
    ''' </summary>
    Function GenerateInsertQueryOnline(ByVal pTableName As String, ByVal pColumnPrefix As String, ByRef pFields As clsFieldList) As String
        On Error GoTo hata
        Dim bFieldAdded As Boolean
        Dim fl As clsFieldL
        Dim col As clsFieldList
        Dim drCom As SqlCeCommand
        Dim objectid As Integer
        Dim k As Integer
        Dim trialColumns As clsFieldList
        Dim dtReader As SqlCeDataReader
        Dim i As Integer

        Dim sorgu As String

        sorgu = "INSERT INTO " & pTableName & "("
        col = New clsFieldList

        ' With prefix "ST_", the names are ST_RECno, ST_create_date, ST_create_user,
        ' ST_lastup_user and ST_lastup_date.
        Dim pColumn As String = pColumnPrefix & "RECno"
        Dim pColumn_Create_date As Object = pColumnPrefix & "create_date"
        Dim pColumn_Create_user As Object = pColumnPrefix & "create_user"
        Dim pColumn_Lastup_user As Object = pColumnPrefix & "lastup_user"
        Dim pColumn_Lastup_date As Object = pColumnPrefix & "lastup_date"

        bFieldAdded = True

        drCom = New SqlCeCommand
        col = pFields
        ' col and pFields refer to the same list, so fields appended or removed here also change
        ' the caller's list.
        With drCom
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @name"
            .Parameters.Add(New SqlCeParameter("@name", If(pTableName, "")))
            .Connection = dbConnCE
            dtReader = .ExecuteReader
            .Parameters.Clear()
            ' An unknown table closes the reader and returns "" through hata.
            If dtReader.Read Then
                objectid = dtReader.Item("id")
            Else
                dtReader.Close()
                dtReader.Dispose()
                drCom.Dispose()
                GoTo hata
            End If
            dtReader.Close()

            .CommandText = "SELECT name, xtype FROM syscolumnsce WHERE id = " & CStr(objectid)
            dtReader = .ExecuteReader
        End With

        For k = 0 To col.Count - 1
            col.Item(k).bEklendi = False
        Next
        ' The match range is fixed at the original count, so fields appended during this loop are
        ' never compared against later rows.
        i = col.Count - 1
        Do While dtReader.Read

            k = 0
            For k = 0 To i
                ' The RECno column is tested first on each pass, so it is never appended or
                ' marked. A caller field with that name therefore stays unmarked and is removed
                ' below.
                If dtReader.Item("name") = pColumn Then
                    bFieldAdded = False
                    Exit For
                End If
                If dtReader.Item("name") = col.Item(k).sName Then
                    bFieldAdded = False
                    col.Item(k).bEklendi = True
                    Exit For
                End If
            Next
            ' bFieldAdded True means the row matched no caller field. It is set back to True after
            ' a match so that the next row is tested afresh.
            If bFieldAdded Then
                ' The xtype codes map to types as follows: 56 int, 52 smallint, 167 varchar, 62
                ' float, 61 datetime, 175 char and 104 bit. Rows with any other xtype are not
                ' appended.
                If dtReader.Item("xtype") = 56 Then

                    fl = New clsFieldL(dtReader.Item("name"), "int", "0", "0", True, 0)
                    col.Add(fl)
                ElseIf dtReader.Item("xtype") = 52 Then

                    fl = New clsFieldL(dtReader.Item("name"), "smallint", "0", "0", True, 0)
                    col.Add(fl)
                ElseIf dtReader.Item("xtype") = 167 Then

                    fl = New clsFieldL(dtReader.Item("name"), "varchar", "", "", True, 0)
                    col.Add(fl)
                ElseIf dtReader.Item("xtype") = 62 Then

                    fl = New clsFieldL(dtReader.Item("name"), "float", "0", "0", True, 0)
                    col.Add(fl)
                ElseIf dtReader.Item("xtype") = 61 Then

                    fl = New clsFieldL(dtReader.Item("name"), "datetime", "0", CStr(DateSerial(1900, 1, 1)), True, 0)
                    col.Add(fl)
                ElseIf dtReader.Item("xtype") = 175 Then

                    fl = New clsFieldL(dtReader.Item("name"), "char", "", "", True, 0)
                    col.Add(fl)
                ElseIf dtReader.Item("xtype") = 104 Then

                    fl = New clsFieldL(dtReader.Item("name"), "bit", "0", "0", True, 0)
                    col.Add(fl)
                End If
            Else
                bFieldAdded = True
            End If
        Loop
        dtReader.Close()
        dtReader.Dispose()

        ' Fields whose bEklendi is False are removed from the shared list. The index advances only
        ' when a field is kept.
        k = 0
        Do While k <= col.Count - 1
            If Not col.Item(k).bEklendi Then
                pFields.Remove(k)
            Else
                k = k + 1
            End If
        Loop

        For k = 0 To col.Count - 1
            sorgu = sorgu & col.Item(k).sName
            If k < col.Count - 1 Then sorgu = sorgu & ", "
        Next
        sorgu = sorgu & ") VALUES("
        For k = 0 To col.Count - 1
            fl = col.Item(k)
            If fl.sType = "nvarchar" Or fl.sType = "varchar" Or fl.sType = "char" Then
                sorgu = sorgu & "'"
                If fl.sValue <> "" Then
                    sorgu = sorgu & fl.sValue.Replace("'", " ")
                Else
                    sorgu = sorgu & fl.sDefaultValue
                End If
                sorgu = sorgu & "'"
            ElseIf fl.sType = "bit" Or fl.sType = "smallint" Or fl.sType = "int" Then
                ' User audit columns always take glb_User_no, whatever value the field holds.
                If fl.sName = pColumn_Create_user Or fl.sName = pColumn_Lastup_user Then
                    sorgu = sorgu & CStr(glb_User_no)
                ElseIf CDbl(fl.sValue) <> 0 Then
                    sorgu = sorgu & CommaToPoint(CDbl(fl.sValue))
                Else
                    sorgu = sorgu & fl.sDefaultValue
                End If
            ElseIf fl.sType = "float" Or fl.sType = "double" Then
                If CDbl(fl.sValue) <> 0 Then
                    sorgu = sorgu & CommaToPoint(CDbl(fl.sValue))
                Else
                    sorgu = sorgu & fl.sDefaultValue
                End If
            ElseIf fl.sType = "datetime" Then
                ' Date audit columns take the server's GETDATE() instead of a literal. Other dates
                ' follow the same "0" default rule as GenerateInsertQuery.
                If fl.sName = pColumn_Create_date Or fl.sName = pColumn_Lastup_date Then
                    sorgu = sorgu & "GETDATE()"
                ElseIf fl.sValue <> "0" Then
                    sorgu = sorgu & SQLDateTime(CDate(fl.sValue)).Replace("'1-1-1", "'1900-1-1")
                Else
                    sorgu = sorgu & SQLDateTime(CDate(fl.sDefaultValue))

                End If
            End If
            fl = Nothing
            If k < col.Count - 1 Then sorgu = sorgu & ", "
        Next
        sorgu = sorgu & ")"

        GenerateInsertQueryOnline = sorgu

        Exit Function
hata:

        ' Any error, including an unknown table, yields "".
        GenerateInsertQueryOnline = ""
    End Function
End Module
