Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
' Product-recipe table class (URUN_RECETELERI): the local mirror downloaded from the ERP server,
' on the same template as clsCARI_HESAP_ADRESLERI; only the columns the program uses.
Public Class clsURUN_RECETELERI

    ''' <summary>
    ''' Local and server row number. Update_Local and the download's existence check match rows by
    ''' it, and 0 tells Insert_Local to number the row itself.
    ''' </summary>
    Public rec_RECno As Long = 0
    ''' <summary>
    ''' Same value LoadFrom_DataReader uses for a NULL date, so an unread date and a NULL one look
    ''' alike.
    ''' </summary>
    Public rec_lastup_date As Date = DateSerial(1900, 1, 1)
    Public rec_anatipi As Byte = 0
    Public rec_anakod As String = ""
    Public rec_satirno As Long = 0
    Public rec_tuketim_kod As String = ""
    Public rec_tuketim_miktar As Double = 0
    Public rec_tuketim_birim As Byte = 0
    Public rec_depono As Long = 0

    Public bTransfer As Long

    ''' <summary>
    ''' Used by CreateTable_Local, DropTable, the catalog download and the server SELECT. Several
    ''' statements spell the table name out instead, so renaming the table means changing both.
    ''' </summary>
    Private pTABLENAME As String = "URUN_RECETELERI"
    ''' <summary>
    ''' SQL text appended after WHERE 1=1 in the server and local queries, so it must start with
    ''' AND. Download_All_FromServer only appends to it, so limits added by one call remain in the
    ''' next call on the same instance.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Builds the local table from the rows in syscolumnsce filed under this table's id in
    ''' sysobjectsce, with an identity MID key first, bTransfer last and every catalog column
    ''' nullable. For example, a catalog column named rec_anakod with length 25, whose xtype
    ''' GetADOTypeCE maps to nvarchar, adds "rec_anakod nvarchar(25) NULL,". With no catalog rows,
    ''' the table starts with only MID and bTransfer.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0
        Dim colList As New ArrayList
        Dim colCmd As New SqlCeCommand
        Dim sysColumn As clsSyscolumns
        Dim i As Integer
        Dim idValue As Long
        Dim objReader As SqlCeDataReader
        With colCmd
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @name"
            .Parameters.AddWithValue("@name", pTABLENAME)
            idValue = IfDBNull(.ExecuteScalar, 0)
            ' The same command object is reused for the next statement, so its parameters are
            ' cleared first.
            .Parameters.Clear()
            'Kolonları al..
            .CommandText = "SELECT * FROM syscolumnsce WHERE id = @id"
            .Parameters.AddWithValue("@id", idValue)
            objReader = .ExecuteReader
            Do While objReader.Read
                sysColumn = New clsSyscolumns
                sysColumn.columnName = objReader.Item("name")
                sysColumn.xtype = objReader.Item("xtype")
                sysColumn.length = objReader.Item("length")
                colList.Add(sysColumn)
            Loop
            objReader.Close()
            objReader.Dispose()
            .Parameters.Clear()
            '##Objektleri elde et...
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To colList.Count - 1
                sysColumn = colList.Item(i)
                .CommandText = .CommandText & sysColumn.columnName & " " & GetADOTypeCE(sysColumn.xtype)
                ' Only nvarchar columns take a length; other types are written bare.
                If UCase(GetADOTypeCE(sysColumn.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & sysColumn.length & ")"
                End If
                .CommandText = .CommandText & " " & "NULL" & ","
            Next
            ' Each column added in the loop ends with a comma, and this last column closes the
            ' list.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .ExecuteNonQuery()
        End With
        ' Columns the server catalog did not list (or no catalog downloaded yet) come from
        ' DefaultFieldList.
        AddColumnsFromDefaultFieldList(pTABLENAME, colList, DefaultFieldList())
        Return True
' Any failure, for example the table already existing, returns False before the default columns
' are added.
L0:
        If Not objReader Is Nothing Then objReader.Close()
        Return False
    End Function

    ''' <summary>
    ''' Adds this object as one local row and returns False on any error instead of throwing.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo L0
        Dim cmd As New SqlCeCommand
        Dim FieldList As clsFieldList
        Dim sColumns As String = "", sValues As String = ""
        Dim i As Integer

        Insert_Local = False
        cmd.Connection = dbConnCE
        ' A record without a number gets the next free local one.
        If rec_RECno = 0 Then
            cmd.CommandText = "SELECT MAX(rec_RECno) as MAXID FROM URUN_RECETELERI"
            ' MAX is NULL on an empty table, so the fallback gives 1; if the highest number is 41,
            ' the row gets 42. The number stays in rec_RECno, so a later Update_Local on this
            ' object targets the same row.
            rec_RECno = IfDBNull(cmd.ExecuteScalar, 0) + 1
        End If

        ' Column names and placeholders come from the same field list, so they line up with what
        ' AddParameters binds.
        FieldList = LoadFieldList()
        For i = 0 To FieldList.Count - 1
            sColumns = sColumns & FieldList.Item(i).sName & ","
            sValues = sValues & "@" & FieldList.Item(i).sName & ","
        Next
        cmd.CommandText = "INSERT INTO URUN_RECETELERI (" & sColumns & "bTransfer) VALUES (" & sValues & "@bTransfer)"
        AddParameters(cmd, FieldList)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Return True
L0:
        Return False
    End Function

    ''' <summary>
    ''' Rewrites every listed column of the row with this rec_RECno. It has no error handler, so a
    ''' failure throws to the caller; a number with no matching row changes nothing but still
    ''' returns True.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim FieldList As clsFieldList = LoadFieldList()
        Dim sSet As String = ""
        Dim i As Integer

        For i = 0 To FieldList.Count - 1
            sSet = sSet & FieldList.Item(i).sName & " = @" & FieldList.Item(i).sName & ","
        Next
        With cmd
            .Connection = dbConnCE
            ' The single @rec_RECno parameter bound by AddParameters serves both the SET list and
            ' the WHERE clause.
            .CommandText = "UPDATE URUN_RECETELERI SET " & sSet & "bTransfer = @bTransfer WHERE rec_RECno = @rec_RECno"
            AddParameters(cmd, FieldList)
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return True
    End Function

    ''' <summary>
    ''' Fills the local table from the server in one of three ways. By default it empties the local
    ''' table and inserts every server row. With bKaldigiYerdenDevanEt it keeps local rows and
    ''' fetches only server rows numbered above the local maximum. With bOnlyModified it fetches
    ''' rows changed since the latest local rec_lastup_date and inserts or updates each one.
    ''' Progress goes to glb_ProsesMaxRecord and glb_ProsesActiveRecord, and glb_ProsesCanceled
    ''' stops the loop.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo L0

        Dim cmd As New SqlClient.SqlCommand
        Dim objReaderOnline As SqlClient.SqlDataReader

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim objReaderLocal As SqlServerCe.SqlCeDataReader

        ' True when dbConn was open on entry, so only a connection opened here is closed at the
        ' end.
        Dim bWasOpen As Boolean
        Dim Mikro1_temp As clsURUN_RECETELERI

        Dim bContinue As Boolean
        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasOpen = True
        End If
        cmd.Connection = dbConn
        ' The limits found locally go into sFilter as parameters of the server command.
        If bOnlyModified = False Then
            With cmdLocal
                .Connection = dbConnCE
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM URUN_RECETELERI"
                    .ExecuteNonQuery()
                Else
                    ' MAX over an empty table still returns a row holding NULL, so the limit falls
                    ' back to 0 and every server row is fetched. With a local maximum of 500, only
                    ' server rows above 500 come down.
                    .CommandText = "SELECT MAX(rec_RECno) as MAX_RECno FROM URUN_RECETELERI " & _
                    "WHERE 1=1 "
                    objReaderLocal = .ExecuteReader
                    If objReaderLocal.Read Then
                        sFilter = sFilter & "AND rec_RECno > @MAX_RECno"
                        cmd.Parameters.AddWithValue("@MAX_RECno", IfDBNull(objReaderLocal.Item("MAX_RECno"), 0))
                    End If
                    objReaderLocal.Close()
                    objReaderLocal.Dispose()
                End If

                .Dispose()
            End With
        Else
            With cmdLocal
                .Connection = dbConnCE
                ' The caller's sFilter narrows this local maximum as well as the server query.
                .CommandText = "SELECT MAX(rec_lastup_date) as MAX_EditDate FROM URUN_RECETELERI " & _
                "WHERE 1=1 " & sFilter
                objReaderLocal = .ExecuteReader
                If objReaderLocal.Read Then
                    If Not IsDBNull(objReaderLocal.Item("MAX_EditDate")) Then
                        ' Using >= rather than > fetches again the rows stamped with the latest
                        ' local time, so changes made at that same instant are not skipped. Those
                        ' rows already exist locally and go through Update_Local.
                        sFilter = sFilter & " AND rec_lastup_date>=@MAX_EditDate "
                        cmd.Parameters.AddWithValue("@MAX_EditDate", CDate(objReaderLocal.Item("MAX_EditDate")))
                    End If
                End If
                objReaderLocal.Close()
                objReaderLocal.Dispose()
                .Dispose()
            End With
        End If
        '### Second , extract records from remote server...
        With cmd
            ' Counted with the same filter and parameters as the main query, so the progress
            ' maximum matches the rows actually read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM URUN_RECETELERI WITH (NOLOCK) " & _
            "WHERE 1=1 " & sFilter
            objReaderOnline = .ExecuteReader
            glb_ProsesMaxRecord = 0 : glb_ProsesActiveRecord = 0
            If objReaderOnline.Read Then
                glb_ProsesMaxRecord = IfDBNull(objReaderOnline.Item("ToplamKayit"), 0)
            End If
            objReaderOnline.Close()
            .CommandText = GenerateSelectQuery(pTABLENAME, LoadFieldList()) & _
            " WHERE 1 = 1 " & sFilter
            If bOnlyModified = True Then
                .CommandText = .CommandText & "  ORDER BY rec_lastup_date,rec_RECno "
            Else
                ' Ordering by rec_RECno means an interrupted full download leaves the lowest
                ' numbers locally, which is what the resume mode's "above the local maximum" limit
                ' relies on.
                .CommandText = .CommandText & " ORDER BY rec_RECno "
            End If
            objReaderOnline = .ExecuteReader
        End With

        While objReaderOnline.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' bNoControl True skips the constructor's table check for each of these per-row
            ' objects.
            Mikro1_temp = New clsURUN_RECETELERI(True, False)
            LoadFrom_DataReader(objReaderOnline, Mikro1_temp)

            ' Rows are inserted without a lookup when the local table was just emptied with no
            ' filter, or when resuming, since every fetched number is then above the local
            ' maximum. Otherwise each row is looked up by rec_RECno.
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                Mikro1_temp.Insert_Local()
            Else
                bContinue = True
                cmdLocal = New SqlServerCe.SqlCeCommand
                With cmdLocal
                    .Connection = dbConnCE
                    .CommandText = "SELECT rec_RECno FROM URUN_RECETELERI " & _
                    "WHERE rec_RECno = @rec_RECno"
                    .Parameters.AddWithValue("@rec_RECno", Mikro1_temp.rec_RECno)
                    objReaderLocal = .ExecuteReader
                    If objReaderLocal.Read Then bContinue = False
                    objReaderLocal.Close()
                    objReaderLocal.Dispose()
                    .Dispose()
                End With
                If bContinue = True Then
                    Mikro1_temp.Insert_Local()
                Else
                    Mikro1_temp.Update_Local()
                End If

            End If
            ' Lets the window repaint and a cancel control set glb_ProsesCanceled. Cancelling
            ' keeps the rows stored so far and still returns True.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        objReaderOnline.Close()
        Download_All_FromServer = True
        If bWasOpen = False Then StopDBConn()
        Exit Function
' Errors return False and leave dbConn as it was, open or not.
L0:
        If Not IsNothing(objReaderOnline) Then objReaderOnline.Close()
        If Not IsNothing(objReaderLocal) Then objReaderLocal.Close()
    End Function

    ''' <summary>
    ''' Does nothing when the local connection is closed or the table does not exist.
    ''' </summary>
    Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        If TableExists(pTABLENAME) = False Then Exit Sub
        Dim sysCmd As New SqlCeCommand
        With sysCmd
            .Connection = dbConnCE
            .CommandText = "DROP TABLE " & pTABLENAME
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub


#Region "CODE OBJECTS"

    ''' <summary>
    ''' Unless bNoControl is True, creates the local table when it is missing, after taking the
    ''' server's column list first when bDownloadSysObjects is True.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl = True Then Exit Sub

        'Tablo yoksa - yarat - varsa bisey yapma olduğu gibi kalsın.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim bExists As Boolean = TableExists(pTABLENAME)

        ' The catalog comes down before CreateTable_Local so that it sees the server's columns; it
        ' is downloaded even when the table already exists.
        If bDownloadSysObjects = True Then DownloadSysObjects()

        If bExists = False Then
            CreateTable_Local()
        End If

    End Sub
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Captures the current field values in a fixed order, which sets the column order for the
    ''' local insert and update and for the server SELECT. Byte fields are declared int, so
    ''' AddParameters binds them through CLng.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim FieldList As New clsFieldList
        With FieldList
            .Add(New clsFieldL("rec_RECno", "int", rec_RECno, "0", False, 4))
            .Add(New clsFieldL("rec_lastup_date", "datetime", rec_lastup_date, "0", False, 16))
            .Add(New clsFieldL("rec_anatipi", "int", rec_anatipi, "0", False, 1))
            .Add(New clsFieldL("rec_anakod", "nvarchar", rec_anakod, "", False, 25))
            .Add(New clsFieldL("rec_satirno", "int", rec_satirno, "0", False, 4))
            .Add(New clsFieldL("rec_tuketim_kod", "nvarchar", rec_tuketim_kod, "", False, 25))
            .Add(New clsFieldL("rec_tuketim_miktar", "float", rec_tuketim_miktar, "0", False, 8))
            .Add(New clsFieldL("rec_tuketim_birim", "int", rec_tuketim_birim, "0", False, 1))
            .Add(New clsFieldL("rec_depono", "int", rec_depono, "0", False, 4))
        End With
        Return FieldList
    End Function
    ''' <summary>
    ''' The same columns with their server sizes and the text defaults AddColumn writes as SQL.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        ' nvarchar defaults become the SQL literal '' so they can be written into a column
        ' definition.
        Dim FieldList As clsFieldList = LoadFieldList()
        Dim i As Integer
        For i = 0 To FieldList.Count - 1
            If FieldList.Item(i).sType = "nvarchar" Then FieldList.Item(i).sDefaultValue = "''"
        Next
        Return FieldList
    End Function
    ''' <summary>
    ''' dr is a server SqlDataReader or a local SqlCeDataReader; a column it lacks is skipped.
    ''' </summary>
    Private Sub LoadFrom_DataReader(ByVal dr As Object, ByVal cURUN_RECETELERI As clsURUN_RECETELERI)
        ' A failing read leaves the target's field at its initial value, such as 1900-01-01 for
        ' the date.
        On Error Resume Next
        With cURUN_RECETELERI
            .rec_RECno = IfDBNull(dr.Item("rec_RECno"), 0)
            .rec_lastup_date = IfDBNull(dr.Item("rec_lastup_date"), #1900-01-01#)
            .rec_anatipi = IfDBNull(dr.Item("rec_anatipi"), 0)
            .rec_anakod = IfDBNull(dr.Item("rec_anakod"), "")
            .rec_satirno = IfDBNull(dr.Item("rec_satirno"), 0)
            .rec_tuketim_kod = IfDBNull(dr.Item("rec_tuketim_kod"), "")
            .rec_tuketim_miktar = IfDBNull(dr.Item("rec_tuketim_miktar"), 0)
            .rec_tuketim_birim = IfDBNull(dr.Item("rec_tuketim_birim"), 0)
            .rec_depono = IfDBNull(dr.Item("rec_depono"), 0)
        End With
    End Sub
    ''' <summary>
    ''' Binds every field of FieldList, typed back from its text, plus bTransfer.
    ''' </summary>
    Private Sub AddParameters(ByVal cmd As SqlCeCommand, ByVal FieldList As clsFieldList)
        ' Parameter names are "@" plus the field name, matching the placeholders Insert_Local and
        ' Update_Local build from the same list. Types other than nvarchar, float and datetime are
        ' bound as Long.
        Dim i As Integer
        For i = 0 To FieldList.Count - 1
            With FieldList.Item(i)
                Select Case .sType
                    Case "nvarchar" : cmd.Parameters.AddWithValue("@" & .sName, .sValue)
                    Case "float" : cmd.Parameters.AddWithValue("@" & .sName, CDbl(.sValue))
                    Case "datetime" : cmd.Parameters.AddWithValue("@" & .sName, CDate(.sValue))
                    Case Else : cmd.Parameters.AddWithValue("@" & .sName, CLng(.sValue))
                End Select
            End With
        Next
        ' Bound from this instance rather than from FieldList.
        cmd.Parameters.AddWithValue("@bTransfer", bTransfer)
    End Sub

#End Region

End Class
