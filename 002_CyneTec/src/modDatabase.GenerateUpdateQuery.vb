Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modDatabase

    ''' <summary>
    ''' Selects which of the four tbDOVIZ_KURLARI price columns GetDovizKuru reads; the members take
    ''' the values 0 to 3 in the order listed.
    ''' </summary>
    Public Enum CalismaDovizTuru
        Alis
        Satis
        EfektifAlis
        EfektifSatis
    End Enum

    ''' <summary>
    ''' Builds an UPDATE ... SET text for the local table, keeping only the fields of pFields that
    ''' exist as columns there. Fields without a matching column are removed from the caller's
    ''' pFields list. The text ends after the last assignment and has no WHERE clause. It returns ""
    ''' when the table isn't found or any step raises an error.
    ''' </summary>
    Public Function GenerateUpdateQuery(ByVal pTableName As String, ByVal pFields As clsFieldList) As String
        ' Any runtime error jumps to hata and yields "", including CDate failing on a date field's
        ' sValue.
        On Error GoTo hata
        Dim i As Integer
        Dim rsColumns As SqlCeDataReader
        Dim lID As Long
        Dim sTemp As String

        Dim cSqlCeCommand As New SqlCeCommand
        With cSqlCeCommand
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @tableName"
            .Parameters.AddWithValue("@tableName", pTableName)
            rsColumns = .ExecuteReader
        End With
        ' No sysobjectsce row means the table name is unknown, and the function returns "".
        If rsColumns.Read Then
            lID = rsColumns("id")
        Else
            GoTo hata
        End If

        rsColumns.Close()
        rsColumns.Dispose()

        sTemp = "UPDATE " & pTableName & " SET "

        'olan kolonlar sistemden alinir
        'Olan kolonlarla

        For i = 0 To pFields.Count - 1
            ' Clears marks left by an earlier call, so only columns found in this call keep a
            ' field.
            pFields.Item(i).bEklendi = False
        Next

        cSqlCeCommand.Parameters.Clear()
        ' lID is the number read above, so only that number is concatenated into the query text.
        cSqlCeCommand.CommandText = "Select name, xtype FROM syscolumnsce WHERE id = " & lID

        rsColumns = cSqlCeCommand.ExecuteReader

        Dim bAdd As Boolean
        While rsColumns.Read
            For i = 0 To pFields.Count - 1
                ' Exit For stops at the first field with this name. If two entries share a name,
                ' only the first is marked and the other is removed below.
                If rsColumns.Item("name") = pFields.Item(i).sName Then
                    bAdd = False
                    pFields.Item(i).bEklendi = True
                    Exit For
                End If
            Next
        End While
        rsColumns.Close()
        rsColumns.Dispose()
        cSqlCeCommand.Dispose()

        i = 0
        ' i only advances when a field is kept, because Remove(i) shifts later items down. For
        ' example, with [A unmarked, B marked], A is removed at 0, B moves to index 0 and is
        ' checked next.
        While i <= pFields.Count - 1
            If Not pFields.Item(i).bEklendi Then
                pFields.Remove(i)
            Else
                i = i + 1
            End If
        End While

        For i = 0 To pFields.Count - 1
            ' The branch is chosen by the field's own sType; the xtype column read above is not
            ' used.
            If pFields.Item(i).sType = "nvarchar" Or pFields.Item(i).sType = "nchar" Then
                sTemp = sTemp + " " + pFields.Item(i).sName + " = '" + QuoteSqlText(pFields.Item(i).sValue) + "' "
            ElseIf pFields.Item(i).sType = "float" Then
                sTemp = sTemp + " " + pFields.Item(i).sName + " = " + CommaToPoint(pFields.Item(i).sValue) + " "
            ElseIf pFields.Item(i).sType = "datetime" Or pFields.Item(i).sType = "smalldatetime" Then
                ' A sValue of "0" stands for no date and is written as 1900-1-1. A literal from
                ' SQLDateTime that begins with '1-1-1 is moved to 1900-1-1 as well.
                If pFields.Item(i).sValue <> "0" Then
                    sTemp = sTemp + " " + pFields.Item(i).sName + " = " + SQLDateTime(CDate(pFields.Item(i).sValue)).Replace("'1-1-1", "'1900-1-1") + " "
                Else
                    sTemp = sTemp + " " + pFields.Item(i).sName + " = " + SQLDateTime(DateSerial(1900, 1, 1)) + " "
                End If
            Else
                sTemp = sTemp + " " + pFields.Item(i).sName + " = " + pFields.Item(i).sValue + " "
            End If
            ' A comma goes between assignments only. If no field survives the filter, the result
            ' is just "UPDATE table SET ".
            If i < pFields.Count - 1 Then
                sTemp = sTemp + ", "
            End If
        Next
        Return sTemp
hata:
        If Not IsNothing(rsColumns) Then rsColumns.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Works like GenerateUpdateQuery, with three differences for the prefixed bookkeeping columns.
    ''' The RECno column is always left out, lastup_date is set to GETDATE(), and lastup_user is set
    ''' to glb_User_no. The char type is also quoted here.
    ''' </summary>
    Public Function GenerateUpdateQueryOnline(ByVal pTableName As String, ByVal pColumnPrefix As String, ByVal pFields As clsFieldList) As String
        On Error GoTo hata
        Dim i As Integer
        Dim rsColumns As SqlCeDataReader
        Dim lID As Long
        Dim sTemp As String
        Dim pRecNOColumn As String

        Dim cSqlCeCommand As New SqlCeCommand
        Dim sLastupColumn As Object
        Dim sLastupUserColumn As Object

        ' For example, the prefix "cari_" gives cari_RECno, cari_lastup_user and cari_lastup_date.
        pRecNOColumn = pColumnPrefix & "RECno"
        sLastupUserColumn = pColumnPrefix & "lastup_user"
        sLastupColumn = pColumnPrefix & "lastup_date"

        With cSqlCeCommand
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @tableName"
            .Parameters.AddWithValue("@tableName", pTableName)
            rsColumns = .ExecuteReader
        End With
        If rsColumns.Read Then
            lID = rsColumns("id")
        Else
            GoTo hata
        End If

        rsColumns.Close()
        rsColumns.Dispose()

        sTemp = "UPDATE " & pTableName & " SET "

        'olan kolonlar sistemden alinir
        'Olan kolonlarla

        For i = 0 To pFields.Count - 1
            pFields.Item(i).bEklendi = False
        Next

        cSqlCeCommand.Parameters.Clear()
        cSqlCeCommand.CommandText = "Select name, xtype FROM syscolumnsce WHERE id = " & lID

        rsColumns = cSqlCeCommand.ExecuteReader

        Dim bAdd As Boolean
        While rsColumns.Read
            For i = 0 To pFields.Count - 1
                ' This test comes before any field match, so a field named like the RECno column
                ' is never marked and is removed, which keeps it out of SET.
                If rsColumns.Item("name") = pRecNOColumn Then
                    bAdd = False
                    Exit For
                ElseIf rsColumns.Item("name") = pFields.Item(i).sName Then
                    bAdd = False
                    pFields.Item(i).bEklendi = True
                    Exit For
                End If
            Next


        End While
        rsColumns.Close()
        rsColumns.Dispose()
        cSqlCeCommand.Dispose()

        i = 0
        While i <= pFields.Count - 1
            If Not pFields.Item(i).bEklendi Then
                pFields.Remove(i)
            Else
                i = i + 1
            End If
        End While

        For i = 0 To pFields.Count - 1
            If pFields.Item(i).sType = "nvarchar" Or pFields.Item(i).sType = "nchar" Or pFields.Item(i).sType = "char" Then
                sTemp = sTemp + " " + pFields.Item(i).sName + " = '" + QuoteSqlText(pFields.Item(i).sValue) + "' "
            ElseIf pFields.Item(i).sType = "float" Then
                sTemp = sTemp + " " + pFields.Item(i).sName + " = " + CommaToPoint(pFields.Item(i).sValue) + " "
            ElseIf pFields.Item(i).sType = "datetime" Or pFields.Item(i).sType = "smalldatetime" Then
                ' This applies only when the lastup_date field carries a date sType; otherwise its
                ' sValue is written like any other field.
                If pFields.Item(i).sName = sLastupColumn Then
                    sTemp = sTemp + " " + pFields.Item(i).sName + " =GETDATE()"
                ElseIf pFields.Item(i).sValue <> "0" Then
                    sTemp = sTemp + " " + pFields.Item(i).sName + " = " + SQLDateTime(CDate(pFields.Item(i).sValue)).Replace("'1-1-1", "'1900-1-1") + " "
                Else
                    sTemp = sTemp + " " + pFields.Item(i).sName + " = " + SQLDateTime(DateSerial(1900, 1, 1)) + " "
                End If
            ElseIf pFields.Item(i).sName = sLastupUserColumn Then
                sTemp = sTemp + " " + pFields.Item(i).sName + " = " & glb_User_no & " "
            Else
                sTemp = sTemp + " " + pFields.Item(i).sName + " = " + pFields.Item(i).sValue + " "
            End If
            If i < pFields.Count - 1 Then
                sTemp = sTemp + ", "
            End If
        Next
        Return sTemp
hata:
        If Not IsNothing(rsColumns) Then rsColumns.Close()
        Return ""
    End Function

    ''' <summary>
    ''' Doubles each apostrophe so the value stays inside its literal, e.g. it's becomes it''s.
    ''' Nothing gives an empty literal.
    ''' </summary>
    Private Function QuoteSqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then Return ""
        Return sValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Adds each field of clFieldList that has no columnName match in arrSyscolumns to sTableName
    ''' through AddColumn, along with its default value. NVARCHAR gets the defined size, e.g.
    ''' nDefinedSize 50 gives NVARCHAR(50).
    ''' </summary>
    Public Function AddColumnsFromDefaultFieldList(ByVal sTableName As String, ByVal arrSyscolumns As ArrayList, ByVal clFieldList As clsFieldList)
        Dim aColumn As clsFieldL
        Dim bVAr As Boolean = False
        Dim i As Integer
        Dim j As Integer
        Dim nClm As clsSyscolumns
        Dim sType As String


        For i = 0 To clFieldList.Count - 1
            aColumn = clFieldList.Item(i)
            For j = 0 To arrSyscolumns.Count - 1
                nClm = arrSyscolumns.Item(j)

                If nClm.columnName = aColumn.sName Then
                    bVAr = True
                    Exit For
                End If
            Next
            ' bVAr is reset in the Else branch, so a match for one field doesn't carry over to the
            ' next.
            If Not bVAr Then
                If UCase(aColumn.sType) = "NVARCHAR" Then
                    sType = "NVARCHAR(" & aColumn.nDefinedSize & ")"
                Else
                    sType = aColumn.sType
                End If
                AddColumn(sTableName, aColumn.sName, sType, aColumn.sDefaultValue)
            Else
                bVAr = False
            End If
        Next

    End Function

End Module
