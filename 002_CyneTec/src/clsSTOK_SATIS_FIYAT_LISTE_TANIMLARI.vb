Imports System.Data.SqlClient

''' <summary>
''' Holds one row of the STOK_SATIS_FIYAT_LISTE_TANIMLARI table as public fields and copies it
''' between the local SQL Server CE database on dbConnCE and the remote SQL Server on dbConn. Every
''' read, update and delete finds the row by sfl_RECno. Server methods open dbConn themselves when
''' it is closed, and they close it again only in that case.
''' </summary>
Public Class clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI
    Implements IDisposable


    #Region "Class Variables"
    ''' <summary>
    ''' Row key. A value of 0 means the record has no key yet. Insert_Local then assigns the local
    ''' MAX plus 1, and UploadToServer and UploadToServerQuery take their INSERT branch and let the
    ''' server generate the key.
    ''' </summary>
    Public sfl_RECno As Int64 = 0
    Public sfl_RECid_DBCno As Int32 = 0
    Public sfl_RECid_RECno As Int64 = 0
    Public sfl_SpecRECno As Int64 = 0
    Public sfl_iptal As Int64 = 0
    Public sfl_fileid As Int32 = 0
    Public sfl_hidden As Int64 = 0
    Public sfl_kilitli As Int64 = 0
    Public sfl_degisti As Int64 = 0
    Public sfl_checksum As Int64 = 0
    Public sfl_create_user As Int32 = 0
    ''' <summary>
    ''' Dates start at 1 Jan 1900, the same fallback the readers use for NULL columns. An unset date
    ''' and a NULL date therefore look the same once loaded.
    ''' </summary>
    Public sfl_create_date As Date = DateSerial(1900, 1, 1)
    Public sfl_lastup_user As Int32 = 0
    Public sfl_lastup_date As Date = DateSerial(1900, 1, 1)
    Public sfl_special1 As String = ""
    Public sfl_special2 As String = ""
    Public sfl_special3 As String = ""
    Public sfl_sirano As Int64 = 0
    Public sfl_aciklama As String = ""
    ''' <summary>
    ''' Declared as Byte but listed as "int" in the field lists. Reading a stored value above 255
    ''' into it overflows. Select_Local lets that exception reach the caller, while
    ''' LoadFrom_SQLDataReader skips the field and keeps its previous value.
    ''' </summary>
    Public sfl_fiyatuygulama As Byte = 0
    Public sfl_fiyatformul As String = ""
    Public sfl_odepluygulama As Byte = 0
    Public sfl_odeplformul As String = ""
    Public sfl_sabit_odeme_plani As Int64 = 0
    Public sfl_kdvdahil As Int64 = 0
    Public sfl_ilktarih As Date = DateSerial(1900, 1, 1)
    Public sfl_sontarih As Date = DateSerial(1900, 1, 1)
    Public sfl_yerineuygulanacakfiyat As Int64 = 0
    Public sfl_kurhesaplamasekli As Byte = 0
    Public sfl_doviz_uygulama As Byte = 0
    Public sfl_sabit_doviz As Byte = 0
    Public sfl_iskonto_uygulama As Byte = 0
    Public sfl_sabit_iskonto As String = ""
    ''' <summary>
    ''' Column that exists only locally. CreateTable_Local adds it with DEFAULT 0, and Insert_Local,
    ''' Update_Local and Select_Local handle it. LoadFieldList leaves it out, so it is never sent to
    ''' or read from the server.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' Set only in the constructor. Generated queries use it, but several hand-written queries name
    ''' the table literally, so both have to change together.
    ''' </summary>
    Dim pTABLENAME As String
    ''' <summary>
    ''' SQL fragment appended directly after "WHERE 1=1 ", so it must start with an AND clause or be
    ''' empty. Download_All_FromServer extends it temporarily and restores the caller's value on
    ''' both exit paths.
    ''' </summary>
    Public sFilter As String = ""
    #End Region

    ''' <summary>
    ''' Resets the fields but closes no connection. Assigning Nothing gives a Date 1 Jan 0001 rather
    ''' than the 1900 default, gives a Byte 0, and leaves the strings Nothing rather than empty.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        sfl_RECno = 0
        sfl_RECid_DBCno = 0
        sfl_RECid_RECno = 0
        sfl_SpecRECno = 0
        sfl_iptal = 0
        sfl_fileid = 0
        sfl_hidden = 0
        sfl_kilitli = 0
        sfl_degisti = 0
        sfl_checksum = 0
        sfl_create_user = 0
        sfl_create_date = Nothing
        sfl_lastup_user = 0
        sfl_lastup_date = Nothing
        sfl_special1 = Nothing
        sfl_special2 = Nothing
        sfl_special3 = Nothing
        sfl_sirano = 0
        sfl_aciklama = Nothing
        sfl_fiyatuygulama = Nothing
        sfl_fiyatformul = Nothing
        sfl_odepluygulama = Nothing
        sfl_odeplformul = Nothing
        sfl_sabit_odeme_plani = 0
        sfl_kdvdahil = 0
        sfl_ilktarih = Nothing
        sfl_sontarih = Nothing
        sfl_yerineuygulanacakfiyat = 0
        sfl_kurhesaplamasekli = Nothing
        sfl_doviz_uygulama = Nothing
        sfl_sabit_doviz = Nothing
        sfl_iskonto_uygulama = Nothing
        sfl_sabit_iskonto = Nothing
        bTransfer = 0
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Builds the local table from the column catalog in sysobjectsce and syscolumnsce, then passes
    ''' the created columns and DefaultFieldList to AddColumnsFromDefaultFieldList. Any error jumps
    ''' to L0 and returns False, including one raised after the CREATE has already succeeded.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0
        Dim ar As New ArrayList
        Dim pCol As clsSyscolumns
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim i As Integer
        Dim tableid As Int64
        Dim dr As SqlServerCe.SqlCeDataReader

        With cmdCE
            .Connection = dbConnCE
            ' If the catalog has no row for the table, ExecuteScalar returns Nothing and tableid
            ' becomes 0. The column query then finds nothing, and the table is created with only
            ' MID and bTransfer.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            tableid = .ExecuteScalar

            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & tableid
            dr = .ExecuteReader
            While dr.Read
                pCol = New clsSyscolumns
                pCol.columnName = dr.Item("name")
                pCol.xtype = dr.Item("xtype")
                pCol.length = dr.Item("length")
                ar.Add(pCol)
            End While
            dr.Close()
            dr.Dispose()

            ' Example: for catalog columns sfl_RECno and sfl_aciklama of length 50, where
            ' GetADOTypeCE returns int and nvarchar, the text becomes "CREATE TABLE
            ' STOK_SATIS_FIYAT_LISTE_TANIMLARI(MID int IDENTITY(1, 1) PRIMARY KEY,sfl_RECno int
            ' NULL,sfl_aciklama nvarchar(50) NULL,bTransfer int DEFAULT 0 NULL)".
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"

            For i = 0 To ar.Count - 1
                pCol = ar(i)
                .CommandText = .CommandText & pCol.columnName & " " & GetADOTypeCE(pCol.xtype)
                ' Only NVARCHAR gets a length suffix. Upper-casing the type name makes the check
                ' independent of the case GetADOTypeCE returns.
                If UCase(GetADOTypeCE(pCol.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & pCol.length & ")"
                End If
                ' Every column ends with a comma. That is valid only because bTransfer is always
                ' appended last and closes the list.
                .CommandText = .CommandText & " NULL,"
            Next

            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"

            .Connection = dbConnCE

            .ExecuteNonQuery()

        End With

        AddColumnsFromDefaultFieldList(pTABLENAME, ar, Me.DefaultFieldList)

        Return True

' Reached on any runtime error. dr may still be Nothing if the failure happened before the reader
' was opened.
L0:
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row and returns True. Failure, including an
    ''' empty generated query, returns False through L0. The row keeps a nonzero sfl_RECno as given,
    ''' which is how downloaded server keys are preserved locally.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim bReturn As Boolean = False
        Dim drCE As SqlServerCe.SqlCeDataReader

        On Error GoTo L0

        Dim pFields As New clsFieldList
        Dim strInsertQuery As String

        If sfl_RECno = 0 Then
            With cmdCE
                .Connection = dbConnCE
                ' Example: if the highest local key is 41, sfl_RECno becomes 42. On an empty table
                ' MAX is NULL, the field stays 0, and the first key is 1.
                .CommandText = "SELECT MAX(sfl_RECno) as MAXID FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE 1=1 "
                drCE = .ExecuteReader
                If drCE.Read Then
                    If Not IsDBNull(drCE.Item("MAXID")) Then
                        sfl_RECno = drCE.Item("MAXID")
                    End If
                End If
                drCE.Close()
                drCE.Dispose()
            End With
            sfl_RECno = sfl_RECno + 1
        End If
        

        ' Includes bTransfer, unlike LoadFieldList, because this list feeds a local INSERT and
        ' that column exists only locally.
        With pFields
            .Add(New clsFieldL("sfl_RECno", "int", sfl_RECno, "0", True, 0))
            .Add(New clsFieldL("sfl_RECid_DBCno", "int", sfl_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("sfl_RECid_RECno", "int", sfl_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("sfl_SpecRECno", "int", sfl_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("sfl_iptal", "int", sfl_iptal, "0", True, 0))
            .Add(New clsFieldL("sfl_fileid", "int", sfl_fileid, "0", True, 0))
            .Add(New clsFieldL("sfl_hidden", "int", sfl_hidden, "0", True, 0))
            .Add(New clsFieldL("sfl_kilitli", "int", sfl_kilitli, "0", True, 0))
            .Add(New clsFieldL("sfl_degisti", "int", sfl_degisti, "0", True, 0))
            .Add(New clsFieldL("sfl_checksum", "int", sfl_checksum, "0", True, 0))
            .Add(New clsFieldL("sfl_create_user", "int", sfl_create_user, "0", True, 0))
            .Add(New clsFieldL("sfl_create_date", "datetime", sfl_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sfl_lastup_user", "int", sfl_lastup_user, "0", True, 0))
            .Add(New clsFieldL("sfl_lastup_date", "datetime", sfl_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sfl_special1", "nvarchar", sfl_special1, "", True, 0))
            .Add(New clsFieldL("sfl_special2", "nvarchar", sfl_special2, "", True, 0))
            .Add(New clsFieldL("sfl_special3", "nvarchar", sfl_special3, "", True, 0))
            .Add(New clsFieldL("sfl_sirano", "int", sfl_sirano, "0", True, 0))
            .Add(New clsFieldL("sfl_aciklama", "nvarchar", sfl_aciklama, "", True, 0))
            .Add(New clsFieldL("sfl_fiyatuygulama", "int", sfl_fiyatuygulama, "0", True, 0))
            .Add(New clsFieldL("sfl_fiyatformul", "nvarchar", sfl_fiyatformul, "", True, 0))
            .Add(New clsFieldL("sfl_odepluygulama", "int", sfl_odepluygulama, "0", True, 0))
            .Add(New clsFieldL("sfl_odeplformul", "nvarchar", sfl_odeplformul, "", True, 0))
            .Add(New clsFieldL("sfl_sabit_odeme_plani", "int", sfl_sabit_odeme_plani, "0", True, 0))
            .Add(New clsFieldL("sfl_kdvdahil", "int", sfl_kdvdahil, "0", True, 0))
            .Add(New clsFieldL("sfl_ilktarih", "datetime", sfl_ilktarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sfl_sontarih", "datetime", sfl_sontarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sfl_yerineuygulanacakfiyat", "int", sfl_yerineuygulanacakfiyat, "0", True, 0))
            .Add(New clsFieldL("sfl_kurhesaplamasekli", "int", sfl_kurhesaplamasekli, "0", True, 0))
            .Add(New clsFieldL("sfl_doviz_uygulama", "int", sfl_doviz_uygulama, "0", True, 0))
            .Add(New clsFieldL("sfl_sabit_doviz", "int", sfl_sabit_doviz, "0", True, 0))
            .Add(New clsFieldL("sfl_iskonto_uygulama", "int", sfl_iskonto_uygulama, "0", True, 0))
            .Add(New clsFieldL("sfl_sabit_iskonto", "nvarchar", sfl_sabit_iskonto, "", True, 0))
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))

        End With

        strInsertQuery = GenerateInsertQuery(pTABLENAME, pFields)

        ' An empty string from GenerateInsertQuery counts as failure. Jumping to L0 returns False
        ' without running anything.
        If strInsertQuery = String.Empty Then
            GoTo L0
        End If

        cmdCE.CommandText = strInsertQuery
        cmdCE.Connection = dbConnCE
        cmdCE.ExecuteNonQuery()
        ' The command is disposed only on this success path. Error exits leave it to the garbage
        ' collector.
        cmdCE.Dispose()

        Return True

L0:
        ' drCE is opened only when a new key had to be chosen, so it can be Nothing here.
        If Not drCE Is Nothing Then drCE.Close()
        Return bReturn

    End Function

    ''' <summary>
    ''' Overwrites every local column of the row whose key is sfl_RECno. There is no error handler,
    ''' so database errors propagate to the caller. The method returns True whenever the command
    ''' completes, even if no row matched. Download_All_FromServer calls it only after confirming
    ''' the key exists.
    ''' </summary>
    Function Update_Local() As Boolean
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim bReturn As Boolean = False

        With cmdCE
            .Connection = dbConnCE
            ' Text values are trimmed, and each single quote is replaced with a space before being
            ' wrapped in quotes, so "a'b" is stored as "a b". Dates go through SQLDateTime, and
            ' numbers are concatenated as they are.
            .CommandText = _
                "UPDATE STOK_SATIS_FIYAT_LISTE_TANIMLARI SET " _
                    & "sfl_RECno = " & sfl_RECno _
                    & ",sfl_RECid_DBCno = " & sfl_RECid_DBCno _
                    & ",sfl_RECid_RECno = " & sfl_RECid_RECno _
                    & ",sfl_SpecRECno = " & sfl_SpecRECno _
                    & ",sfl_iptal = " & sfl_iptal _
                    & ",sfl_fileid = " & sfl_fileid _
                    & ",sfl_hidden = " & sfl_hidden _
                    & ",sfl_kilitli = " & sfl_kilitli _
                    & ",sfl_degisti = " & sfl_degisti _
                    & ",sfl_checksum = " & sfl_checksum _
                    & ",sfl_create_user = " & sfl_create_user _
                    & ",sfl_create_date = " & SQLDateTime(sfl_create_date) _
                    & ",sfl_lastup_user = " & sfl_lastup_user _
                    & ",sfl_lastup_date = " & SQLDateTime(sfl_lastup_date) _
                    & ",sfl_special1 = '" & Replace(Trim(sfl_special1), "'", " ") & "'" _
                    & ",sfl_special2 = '" & Replace(Trim(sfl_special2), "'", " ") & "'" _
                    & ",sfl_special3 = '" & Replace(Trim(sfl_special3), "'", " ") & "'" _
                    & ",sfl_sirano = " & sfl_sirano _
                    & ",sfl_aciklama = '" & Replace(Trim(sfl_aciklama), "'", " ") & "'" _
                    & ",sfl_fiyatuygulama = " & sfl_fiyatuygulama _
                    & ",sfl_fiyatformul = '" & Replace(Trim(sfl_fiyatformul), "'", " ") & "'" _
                    & ",sfl_odepluygulama = " & sfl_odepluygulama _
                    & ",sfl_odeplformul = '" & Replace(Trim(sfl_odeplformul), "'", " ") & "'" _
                    & ",sfl_sabit_odeme_plani = " & sfl_sabit_odeme_plani _
                    & ",sfl_kdvdahil = " & sfl_kdvdahil _
                    & ",sfl_ilktarih = " & SQLDateTime(sfl_ilktarih) _
                    & ",sfl_sontarih = " & SQLDateTime(sfl_sontarih) _
                    & ",sfl_yerineuygulanacakfiyat = " & sfl_yerineuygulanacakfiyat _
                    & ",sfl_kurhesaplamasekli = " & sfl_kurhesaplamasekli _
                    & ",sfl_doviz_uygulama = " & sfl_doviz_uygulama _
                    & ",sfl_sabit_doviz = " & sfl_sabit_doviz _
                    & ",sfl_iskonto_uygulama = " & sfl_iskonto_uygulama _
                    & ",sfl_sabit_iskonto = '" & Replace(Trim(sfl_sabit_iskonto), "'", " ") & "'" _
                    & " ,bTransfer = " & bTransfer _
                & " WHERE sfl_RECno = " & sfl_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        bReturn = True

        Return bReturn

    End Function

    ''' <summary>
    ''' Deletes the local row with the current key. It returns nothing and has no error handler, so
    ''' failures reach the caller.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE sfl_RECno = " & sfl_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads this instance from the local row with key sfl_RECno and returns True if a row was
    ''' found. When no row matches, every field keeps its previous value.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim bReturn As Boolean = False

        ' With the local connection closed, Exit Function returns the default False without
        ' touching any field.
        If Not dbConnCE.State = ConnectionState.Open Then Exit Function

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE sfl_RECno = " & sfl_RECno
            drCE = .ExecuteReader
            If drCE.Read Then
                sfl_RECno = IfDBNull(drCE.Item("sfl_RECno"), 0)
                sfl_RECid_DBCno = IfDBNull(drCE.Item("sfl_RECid_DBCno"), 0)
                sfl_RECid_RECno = IfDBNull(drCE.Item("sfl_RECid_RECno"), 0)
                sfl_SpecRECno = IfDBNull(drCE.Item("sfl_SpecRECno"), 0)
                sfl_iptal = IfDBNull(drCE.Item("sfl_iptal"), 0)
                sfl_fileid = IfDBNull(drCE.Item("sfl_fileid"), 0)
                sfl_hidden = IfDBNull(drCE.Item("sfl_hidden"), 0)
                sfl_kilitli = IfDBNull(drCE.Item("sfl_kilitli"), 0)
                sfl_degisti = IfDBNull(drCE.Item("sfl_degisti"), 0)
                sfl_checksum = IfDBNull(drCE.Item("sfl_checksum"), 0)
                sfl_create_user = IfDBNull(drCE.Item("sfl_create_user"), 0)
                sfl_create_date = IfDBNull(drCE.Item("sfl_create_date"), DateSerial(1900, 1, 1))
                sfl_lastup_user = IfDBNull(drCE.Item("sfl_lastup_user"), 0)
                sfl_lastup_date = IfDBNull(drCE.Item("sfl_lastup_date"), DateSerial(1900, 1, 1))
                sfl_special1 = IfDBNull(drCE.Item("sfl_special1"), "")
                sfl_special2 = IfDBNull(drCE.Item("sfl_special2"), "")
                sfl_special3 = IfDBNull(drCE.Item("sfl_special3"), "")
                sfl_sirano = IfDBNull(drCE.Item("sfl_sirano"), 0)
                sfl_aciklama = IfDBNull(drCE.Item("sfl_aciklama"), "")
                sfl_fiyatuygulama = IfDBNull(drCE.Item("sfl_fiyatuygulama"), 0)
                sfl_fiyatformul = IfDBNull(drCE.Item("sfl_fiyatformul"), "")
                sfl_odepluygulama = IfDBNull(drCE.Item("sfl_odepluygulama"), 0)
                sfl_odeplformul = IfDBNull(drCE.Item("sfl_odeplformul"), "")
                sfl_sabit_odeme_plani = IfDBNull(drCE.Item("sfl_sabit_odeme_plani"), 0)
                sfl_kdvdahil = IfDBNull(drCE.Item("sfl_kdvdahil"), 0)
                sfl_ilktarih = IfDBNull(drCE.Item("sfl_ilktarih"), DateSerial(1900, 1, 1))
                sfl_sontarih = IfDBNull(drCE.Item("sfl_sontarih"), DateSerial(1900, 1, 1))
                sfl_yerineuygulanacakfiyat = IfDBNull(drCE.Item("sfl_yerineuygulanacakfiyat"), 0)
                sfl_kurhesaplamasekli = IfDBNull(drCE.Item("sfl_kurhesaplamasekli"), 0)
                sfl_doviz_uygulama = IfDBNull(drCE.Item("sfl_doviz_uygulama"), 0)
                sfl_sabit_doviz = IfDBNull(drCE.Item("sfl_sabit_doviz"), 0)
                sfl_iskonto_uygulama = IfDBNull(drCE.Item("sfl_iskonto_uygulama"), 0)
                sfl_sabit_iskonto = IfDBNull(drCE.Item("sfl_sabit_iskonto"), "")
                ' Unlike the other columns, this one has no NULL fallback, so the row must hold a
                ' value. CreateTable_Local gives the column DEFAULT 0, and Insert_Local always
                ' writes it.
                bTransfer = drCE.Item("bTransfer")
                bReturn = True
            End If
            drCE.Close()
            drCE.Dispose()
            cmdCE.Dispose()
        End With

        Return bReturn

    End Function

    ''' <summary>
    ''' Refreshes this instance from the server row with key sfl_RECno and returns True if at least
    ''' one row was read. A failed connection shows a message and returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0

        Dim drSQL As SqlClient.SqlDataReader
        Dim bReturn As Boolean = False
        Dim cmdSQL As New SqlClient.SqlCommand
        Dim pFields As New clsFieldList
        Dim bConnFlag As Boolean

        ' bConnFlag records whether dbConn was already open. When it was, the caller owns the
        ' connection and this method leaves it open.
        If Not dbConn.State = ConnectionState.Open Then
            bConnFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReturn
            End If
        Else
            bConnFlag = True
        End If

        pFields = LoadFieldList()

        With cmdSQL
            .CommandText = GenerateSelectQuery(pTABLENAME, pFields) & "WHERE sfl_RECno = " & sfl_RECno
            .Connection = dbConn
            drSQL = .ExecuteReader()
        End With

        ' Each row read overwrites Me. Since the key is unique there is at most one, and otherwise
        ' the last row would win.
        While drSQL.Read
            LoadFrom_SQLDataReader(drSQL, Me)
            bReturn = True
        End While

        drSQL.Close()


        If bConnFlag = False Then
            StopDBConn()
        End If

        Return bReturn

' Error path. It closes the reader and any connection opened here, and returns True only if a row
' had already been loaded before the error.
L0:
        If Not drSQL Is Nothing Then drSQL.Close()
        If bConnFlag = False Then StopDBConn()
        Return bReturn

    End Function

    ''' <summary>
    ''' Sends this record to the server inside the caller's transaction. The command runs on dbConn,
    ''' so trans must belong to that connection or the execute fails and lands in L1. This method
    ''' never commits or rolls back. On success sfl_RECno holds the server key.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo L1
        Dim bConnFlag As Boolean
        Dim cmdSQL As New SqlCommand
        Dim drSQL As SqlDataReader
        Dim bInsert As Boolean
        Dim strQuery As String
        Dim bReturn As Boolean = False

        ' The local connection is required here even though only server commands are run.
        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bReturn
        End If

        If Not dbConn.State = ConnectionState.Open Then
            bConnFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReturn
            End If
        Else
            bConnFlag = True
        End If


        With cmdSQL
            .Connection = dbConn
            .Transaction = trans

            bInsert = True

            ' A zero key means the record was never uploaded, so it is inserted. Otherwise the
            ' existing server row is updated by key.
            If Me.sfl_RECno = 0 Then bInsert = True Else bInsert = False

            If bInsert Then
                strQuery = GenerateInsertQueryOnline(pTABLENAME, "sfl_", LoadFieldList)
                If strQuery = String.Empty Then
                    GoTo L1
                End If
                .CommandText = strQuery
                .ExecuteNonQuery()
                ' @@IDENTITY is the last identity value generated on this connection. This
                ' statement uses it to copy the new key into sfl_RECid_RECno, so both columns hold
                ' the same number.
                .CommandText = "UPDATE STOK_SATIS_FIYAT_LISTE_TANIMLARI SET sfl_RECid_RECno=sfl_RECno WHERE sfl_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' The UPDATE above creates no identity value, so @@IDENTITY still returns the key
                ' of the inserted row.
                .CommandText = "select @@IDENTITY as RECid"
                drSQL = .ExecuteReader()
                If drSQL.Read Then
                    ' Storing the new key on Me means a later call on the same instance takes the
                    ' UPDATE branch instead of inserting a duplicate.
                    Me.sfl_RECno = drSQL.Item("RECid")
                End If
                drSQL.Close()
            Else
                strQuery = GenerateUpdateQueryOnline(pTABLENAME, "sfl_", LoadFieldList)
                If strQuery = String.Empty Then
                    GoTo L1
                End If
                .CommandText = strQuery & " WHERE sfl_RECno = " & sfl_RECno
                .ExecuteNonQuery()
            End If
        End With

        If bConnFlag = False Then
            StopDBConn()
        End If

        Return True

' Also reached by the GoTo on an empty generated query. In that case no error is active, and the
' message reads "Hata:0-".
L1:
        bReturn = False
        If Not drSQL Is Nothing Then drSQL.Close()
        If bConnFlag = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn

    End Function

    ''' <summary>
    ''' Copies server rows into the local table and returns True when the loop finishes or is
    ''' cancelled. With bOnlyModified, it fetches rows changed at or after the newest local
    ''' sfl_lastup_date and inserts or updates each. Otherwise it empties the local table first, or,
    ''' when resuming, fetches only keys above the local maximum. Progress goes to
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0
        Dim drSQL As SqlClient.SqlDataReader
        Dim bReturn As Boolean = False
        Dim cmdSQL As New SqlClient.SqlCommand
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim CmdCe2 As New SqlServerCe.SqlCeCommand
        Dim pSTOK_SATIS_FIYAT_LISTE_TANIMLARI As clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim drCE2 As SqlServerCe.SqlCeDataReader
        Dim pFields As New clsFieldList
        Dim bConnFlag As Boolean
        Dim bInsert As Boolean
        ' The method appends to sFilter, so the caller's value is saved and restored before both
        ' returns.
        Dim sOldFilter As String = sFilter

        If Not dbConn.State = ConnectionState.Open Then
            bConnFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReturn
            End If
        Else
            bConnFlag = True
        End If


        If bOnlyModified Then
            ' sadece yerel makine tarihi ile ana makine tarihi aynı ve daha büyükse kayıstakileri al
            CmdCe2.Connection = dbConnCE
            ' The caller's sFilter is applied to the local MAX as well as to the server query. It
            ' must therefore be valid SQL for both tables.
            CmdCe2.CommandText = "SELECT MAX(sfl_lastup_date) as MAX_EditDate FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE 1=1 " & sFilter
            drCE2 = CmdCe2.ExecuteReader
            If drCE2.Read Then
                If Not IsDBNull(drCE2.Item("MAX_EditDate")) Then
                    ' Using >= rather than > fetches rows stamped exactly at the newest local time
                    ' again. They already exist locally, so the lookup below sends them to
                    ' Update_Local rather than inserting duplicates.
                    sFilter = sFilter & " AND sfl_lastup_date>=" & SQLDateTime(drCE2.Item("MAX_EditDate")) & " "
                End If
            End If
            drCE2.Close()
            drCE2.Dispose()
            CmdCe2.Dispose()
        Else
            ' butun kayıtları al
            cmdCE.Connection = dbConnCE   ' ** Datas Satır **
            If Not bKaldigiYerdenDevanEt Then
                cmdCE.CommandText = "DELETE FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI"   ' ** Datas Satır **
                cmdCE.ExecuteNonQuery()      ' ** Datas Satır **
            Else
                ' KALDIGI YERDEN DEVAM ET
                cmdCE.CommandText = "SELECT MAX(sfl_RECno) as MAX_RECno FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE 1=1 "
                drCE = cmdCE.ExecuteReader
                If drCE.Read Then
                    ' Example: with an empty sFilter and a local maximum of 120, the server filter
                    ' becomes "WHERE 1=1 AND sfl_RECno > 120". An empty local table falls back to
                    ' 0 and fetches every key above 0.
                    sFilter = sFilter & "AND sfl_RECno > " & IfDBNull(drCE.Item("MAX_RECno"), 0)
                End If
                drCE.Close()
                drCE.Dispose()
            End If
            cmdCE.Dispose()

        End If

        ' online read
        cmdSQL.Connection = dbConn
        ' Counts with the same filter as the data query, so glb_ProsesMaxRecord matches the number
        ' of rows the loop can read.
        cmdSQL.CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
        drSQL = cmdSQL.ExecuteReader()
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If drSQL.Read() Then
            glb_ProsesMaxRecord = IfDBNull(drSQL.Item("ToplamKayit"), 0)
        End If
        drSQL.Close()
        pFields = LoadFieldList()
        cmdSQL.CommandText = GenerateSelectQuery(pTABLENAME, pFields) & " WHERE 1 = 1 " & sFilter
        If bOnlyModified Then
            ' Ordering by sfl_RECno in full mode makes the local MAX(sfl_RECno) mark how far an
            ' interrupted run got, which is what the resume branch relies on.
            cmdSQL.CommandText = cmdSQL.CommandText & "  ORDER BY sfl_lastup_date,sfl_RECno "
        Else
            cmdSQL.CommandText = cmdSQL.CommandText & " ORDER BY sfl_RECno "
        End If
        drSQL = cmdSQL.ExecuteReader()
        While drSQL.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Passing True skips the table check in the constructor, so creating one object per
            ' server row issues no extra local query.
            pSTOK_SATIS_FIYAT_LISTE_TANIMLARI = New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(True, False)
            LoadFrom_SQLDataReader(drSQL, pSTOK_SATIS_FIYAT_LISTE_TANIMLARI)

            '** Datas Satır : if cumlesi kondu. Cunku yukarıda tablo temizleniyorsa kontrole gerek yok
            If sFilter = "" Or bKaldigiYerdenDevanEt And Not bOnlyModified Then
                ' And binds tighter than Or, so this reads sFilter = "" Or (resume And Not
                ' modified). A full run with an empty filter has just cleared the table. A resume
                ' run fetches only keys above the local maximum. A modified run on an empty local
                ' table found no date and left sFilter empty. In all three cases a plain insert
                ' cannot collide.
                pSTOK_SATIS_FIYAT_LISTE_TANIMLARI.Insert_Local()
            Else
                bInsert = True
                ' In every other case the key is looked up locally first. A found row is updated
                ' and a missing one is inserted.
                cmdCE = New SqlServerCe.SqlCeCommand
                cmdCE.Connection = dbConnCE   ' ** Datas Satır **
                cmdCE.CommandText = "SELECT sfl_RECno FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE sfl_RECno=" & pSTOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_RECno
                drCE = cmdCE.ExecuteReader        ' ** Datas Satır **
                If drCE.Read Then
                    bInsert = False
                End If
                drCE.Close()
                drCE.Dispose()
                cmdCE.Dispose()

                If bInsert Then
                    pSTOK_SATIS_FIYAT_LISTE_TANIMLARI.Insert_Local()
                Else
                    pSTOK_SATIS_FIYAT_LISTE_TANIMLARI.Update_Local()
                End If
            End If

            ' DoEvents lets the UI process input, including whatever sets glb_ProsesCanceled.
            ' After a cancel, the rows already written stay and the method still returns True.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled Then
                Exit While
            End If
        End While

        drSQL.Close()

        bReturn = True

        If bConnFlag = False Then
            StopDBConn()
        End If
        sFilter = sOldFilter

        Return bReturn

L0:
        ' The error path closes whichever readers were opened and closes a connection opened here.
        ' It returns False, and local rows written before the error remain.
        If IsNothing(drSQL) = False Then drSQL.Close()
        If IsNothing(drCE) = False Then drCE.Close()
        If IsNothing(drCE2) = False Then drCE2.Close()
        If bConnFlag = False Then StopDBConn()
        sFilter = sOldFilter

        Return bReturn

    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA lists it. With the local connection closed, it
    ''' returns without doing anything.
    ''' </summary>
    Public Sub DropTable()

        If Not dbConnCE.State = ConnectionState.Open Then Exit Sub

        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim drpTable As Boolean = False

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_SATIS_FIYAT_LISTE_TANIMLARI'"
            drCE = .ExecuteReader()
            If drCE.Read Then
                drpTable = True
            End If
            drCE.Close()
            drCE.Dispose()
            .Dispose()
        End With

        If drpTable Then
            cmdCE = New SqlServerCe.SqlCeCommand
            With cmdCE
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_SATIS_FIYAT_LISTE_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Always sets the table name. Unless bNoControl is True and provided the local connection is
    ''' open, it also makes sure the local table exists. When bDownloadSysObjects is set,
    ''' DownloadSysObjects runs whether or not the table exists, and before CreateTable_Local, which
    ''' reads its column list from sysobjectsce and syscolumnsce.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        pTABLENAME = "STOK_SATIS_FIYAT_LISTE_TANIMLARI"
        If bNoControl Then Exit Sub
        If Not dbConnCE.State = ConnectionState.Open Then Exit Sub
        Dim blExists As Boolean = False

        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim drCE As SqlServerCe.SqlCeDataReader

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            drCE = .ExecuteReader()
            If drCE.Read Then
                blExists = True
            End If
            drCE.Close()
            drCE.Dispose()
            .Dispose()
        End With

        If bDownloadSysObjects Then DownloadSysObjects()
        If Not blExists Then
            CreateTable_Local()
        End If

    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo L0
        Dim strQuery As String = ""

        If Me.sfl_RECno = 0 Then
            ' Leaves sfl_RECno out so the server generates it. Both user columns get glb_User_no,
            ' and sfl_lastup_date comes from the server's GETDATE(), not from the field. The
            ' function's own name starts as Nothing, which concatenates as an empty string.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO STOK_SATIS_FIYAT_LISTE_TANIMLARI " _
                       & "(sfl_RECid_DBCno,sfl_RECid_RECno,sfl_SpecRECno,sfl_iptal,sfl_fileid,sfl_hidden,sfl_kilitli, " _
                       & "sfl_degisti,sfl_checksum,sfl_create_user,sfl_create_date,sfl_lastup_user,sfl_lastup_date,sfl_special1, " _
                       & "sfl_special2,sfl_special3,sfl_sirano,sfl_aciklama,sfl_fiyatuygulama,sfl_fiyatformul,sfl_odepluygulama, " _
                       & "sfl_odeplformul,sfl_sabit_odeme_plani,sfl_kdvdahil,sfl_ilktarih,sfl_sontarih,sfl_yerineuygulanacakfiyat,sfl_kurhesaplamasekli, " _
                       & "sfl_doviz_uygulama,sfl_sabit_doviz,sfl_iskonto_uygulama,sfl_sabit_iskonto) " _
                       & "VALUES (" _
                       & sfl_RECid_DBCno & "," _
                       & sfl_RECid_RECno & "," _
                       & sfl_SpecRECno & "," _
                       & sfl_iptal & "," _
                       & sfl_fileid & "," _
                       & sfl_hidden & "," _
                       & sfl_kilitli & "," _
                       & sfl_degisti & "," _
                       & sfl_checksum & "," _
                       & glb_User_no & ", " _
                       & SQLDateTime(sfl_create_date) & "," _
                       & glb_User_no & ",GETDATE(),'" _
                       & Replace(Trim(sfl_special1), "'", " ") & "','" _
                       & Replace(Trim(sfl_special2), "'", " ") & "','" _
                       & Replace(Trim(sfl_special3), "'", " ") & "'," _
                       & sfl_sirano & ",'" _
                       & Replace(Trim(sfl_aciklama), "'", " ") & "'," _
                       & sfl_fiyatuygulama & ",'" _
                       & Replace(Trim(sfl_fiyatformul), "'", " ") & "', " _
                       & sfl_odepluygulama & ",'" _
                       & Replace(Trim(sfl_odeplformul), "'", " ") & "'," _
                       & sfl_sabit_odeme_plani & "," _
                       & sfl_kdvdahil & "," _
                       & SQLDateTime(sfl_ilktarih) & "," _
                       & SQLDateTime(sfl_sontarih) & "," _
                       & sfl_yerineuygulanacakfiyat & "," _
                       & sfl_kurhesaplamasekli & "," _
                       & sfl_doviz_uygulama & "," _
                       & sfl_sabit_doviz & ", " _
                       & sfl_iskonto_uygulama & ",'" _
                       & Replace(Trim(sfl_sabit_iskonto), "'", " ") & "' )" & vbNewLine

            ' Copies the new identity into sfl_RECid_RECno and then into @sfl_RECno, in the same
            ' order as the insert branch of UploadToServer.
            UploadToServerQuery = UploadToServerQuery & "UPDATE STOK_SATIS_FIYAT_LISTE_TANIMLARI SET sfl_RECid_RECno=sfl_RECno WHERE sfl_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery = UploadToServerQuery & "SELECT @sfl_RECno=@@IDENTITY" & vbNewLine
        Else
            ' The update keeps sfl_create_date as it is on the server, takes sfl_lastup_user from
            ' the field, and stamps sfl_lastup_date with GETDATE().
            UploadToServerQuery = "UPDATE STOK_SATIS_FIYAT_LISTE_TANIMLARI SET " _
                       & "sfl_RECid_DBCno = " & sfl_RECid_DBCno _
                       & ",sfl_RECid_RECno = " & sfl_RECid_RECno _
                       & ",sfl_SpecRECno = " & sfl_SpecRECno _
                       & ",sfl_iptal = " & sfl_iptal _
                       & ",sfl_fileid = " & sfl_fileid _
                       & ",sfl_hidden = " & sfl_hidden _
                       & ",sfl_kilitli = " & sfl_kilitli _
                       & ",sfl_degisti = " & sfl_degisti _
                       & ",sfl_checksum = " & sfl_checksum _
                       & ",sfl_create_user = " & sfl_create_user _
                       & ",sfl_lastup_user = " & sfl_lastup_user _
                       & ",sfl_lastup_date = GETDATE(),sfl_special1 = '" & Replace(Trim(sfl_special1), "'", " ") & "'" _
                       & ",sfl_special2 = '" & Replace(Trim(sfl_special2), "'", " ") & "'" _
                       & ",sfl_special3 = '" & Replace(Trim(sfl_special3), "'", " ") & "'" _
                       & ",sfl_sirano = " & sfl_sirano _
                       & ",sfl_aciklama = '" & Replace(Trim(sfl_aciklama), "'", " ") & "'" _
                       & ",sfl_fiyatuygulama = " & sfl_fiyatuygulama _
                       & ",sfl_fiyatformul = '" & Replace(Trim(sfl_fiyatformul), "'", " ") & "'" _
                       & ",sfl_odepluygulama = " & sfl_odepluygulama _
                       & ",sfl_odeplformul = '" & Replace(Trim(sfl_odeplformul), "'", " ") & "'" _
                       & ",sfl_sabit_odeme_plani = " & sfl_sabit_odeme_plani _
                       & ",sfl_kdvdahil = " & sfl_kdvdahil _
                       & ",sfl_ilktarih = " & SQLDateTime(sfl_ilktarih) _
                       & ",sfl_sontarih = " & SQLDateTime(sfl_sontarih) _
                       & ",sfl_yerineuygulanacakfiyat = " & sfl_yerineuygulanacakfiyat _
                       & ",sfl_kurhesaplamasekli = " & sfl_kurhesaplamasekli _
                       & ",sfl_doviz_uygulama = " & sfl_doviz_uygulama _
                       & ",sfl_sabit_doviz = " & sfl_sabit_doviz _
                       & ",sfl_iskonto_uygulama = " & sfl_iskonto_uygulama _
                       & ",sfl_sabit_iskonto = '" & Replace(Trim(sfl_sabit_iskonto), "'", " ") & "' WHERE sfl_RECno = " & sfl_RECno
            ' For an existing key such as 57, this appends "SELECT @sfl_RECno=57", so both
            ' branches leave the variable holding the record key.
            UploadToServerQuery = UploadToServerQuery & vbNewLine & "SELECT @sfl_RECno=" & sfl_RECno & vbNewLine
        End If

        ' Exit Function returns the text accumulated in the function's own name, not strQuery.
        Exit Function

L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return strQuery

    End Function

    Public Sub DownloadSysObjects()

        DownloadSysObjs(pTABLENAME)

    End Sub

    ''' <summary>
    ''' Builds the 33 server columns used to generate server INSERT, UPDATE and SELECT statements,
    ''' leaving out the local-only bTransfer. The values are the fields as they stand when the
    ''' method is called.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim pFields As New clsFieldList

        With pFields
            .Add(New clsFieldL("sfl_RECno", "int", sfl_RECno, 0, False, 0))
            .Add(New clsFieldL("sfl_RECid_DBCno", "int", sfl_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("sfl_RECid_RECno", "int", sfl_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("sfl_SpecRECno", "int", sfl_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("sfl_iptal", "int", sfl_iptal, 0, False, 0))
            .Add(New clsFieldL("sfl_fileid", "int", sfl_fileid, 0, False, 0))
            .Add(New clsFieldL("sfl_hidden", "int", sfl_hidden, 0, False, 0))
            .Add(New clsFieldL("sfl_kilitli", "int", sfl_kilitli, 0, False, 0))
            .Add(New clsFieldL("sfl_degisti", "int", sfl_degisti, 0, False, 0))
            .Add(New clsFieldL("sfl_checksum", "int", sfl_checksum, 0, False, 0))
            .Add(New clsFieldL("sfl_create_user", "int", sfl_create_user, 0, False, 0))
            .Add(New clsFieldL("sfl_create_date", "datetime", sfl_create_date, 0, False, 0))
            .Add(New clsFieldL("sfl_lastup_user", "int", sfl_lastup_user, 0, False, 0))
            .Add(New clsFieldL("sfl_lastup_date", "datetime", sfl_lastup_date, 0, False, 0))
            .Add(New clsFieldL("sfl_special1", "nvarchar", sfl_special1, "", False, 0))
            .Add(New clsFieldL("sfl_special2", "nvarchar", sfl_special2, "", False, 0))
            .Add(New clsFieldL("sfl_special3", "nvarchar", sfl_special3, "", False, 0))
            .Add(New clsFieldL("sfl_sirano", "int", sfl_sirano, 0, False, 0))
            .Add(New clsFieldL("sfl_aciklama", "nvarchar", sfl_aciklama, "", False, 0))
            .Add(New clsFieldL("sfl_fiyatuygulama", "int", sfl_fiyatuygulama, 0, False, 0))
            .Add(New clsFieldL("sfl_fiyatformul", "nvarchar", sfl_fiyatformul, "", False, 0))
            .Add(New clsFieldL("sfl_odepluygulama", "int", sfl_odepluygulama, 0, False, 0))
            .Add(New clsFieldL("sfl_odeplformul", "nvarchar", sfl_odeplformul, "", False, 0))
            .Add(New clsFieldL("sfl_sabit_odeme_plani", "int", sfl_sabit_odeme_plani, 0, False, 0))
            .Add(New clsFieldL("sfl_kdvdahil", "int", sfl_kdvdahil, 0, False, 0))
            .Add(New clsFieldL("sfl_ilktarih", "datetime", sfl_ilktarih, 0, False, 0))
            .Add(New clsFieldL("sfl_sontarih", "datetime", sfl_sontarih, 0, False, 0))
            .Add(New clsFieldL("sfl_yerineuygulanacakfiyat", "int", sfl_yerineuygulanacakfiyat, 0, False, 0))
            .Add(New clsFieldL("sfl_kurhesaplamasekli", "int", sfl_kurhesaplamasekli, 0, False, 0))
            .Add(New clsFieldL("sfl_doviz_uygulama", "int", sfl_doviz_uygulama, 0, False, 0))
            .Add(New clsFieldL("sfl_sabit_doviz", "int", sfl_sabit_doviz, 0, False, 0))
            .Add(New clsFieldL("sfl_iskonto_uygulama", "int", sfl_iskonto_uygulama, 0, False, 0))
            .Add(New clsFieldL("sfl_sabit_iskonto", "nvarchar", sfl_sabit_iskonto, "", False, 0))
        End With

        Return pFields

    End Function

    ''' <summary>
    ''' Lists the same 33 columns for CreateTable_Local. Compared with LoadFieldList, it passes
    ''' True, quoted '' defaults for text, and a per-column last argument of 1, 2, 4, 16 or 50.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim pFields As New clsFieldList

        With pFields
            .Add(New clsFieldL("sfl_RECno", "int", sfl_RECno, 0, True, 4))
            .Add(New clsFieldL("sfl_RECid_DBCno", "int", sfl_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("sfl_RECid_RECno", "int", sfl_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("sfl_SpecRECno", "int", sfl_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("sfl_iptal", "int", sfl_iptal, 0, True, 2))
            .Add(New clsFieldL("sfl_fileid", "int", sfl_fileid, 0, True, 2))
            .Add(New clsFieldL("sfl_hidden", "int", sfl_hidden, 0, True, 2))
            .Add(New clsFieldL("sfl_kilitli", "int", sfl_kilitli, 0, True, 2))
            .Add(New clsFieldL("sfl_degisti", "int", sfl_degisti, 0, True, 2))
            .Add(New clsFieldL("sfl_checksum", "int", sfl_checksum, 0, True, 4))
            .Add(New clsFieldL("sfl_create_user", "int", sfl_create_user, 0, True, 2))
            .Add(New clsFieldL("sfl_create_date", "datetime", sfl_create_date, 0, True, 16))
            .Add(New clsFieldL("sfl_lastup_user", "int", sfl_lastup_user, 0, True, 2))
            .Add(New clsFieldL("sfl_lastup_date", "datetime", sfl_lastup_date, 0, True, 16))
            .Add(New clsFieldL("sfl_special1", "nvarchar", sfl_special1, "''", True, 4))
            .Add(New clsFieldL("sfl_special2", "nvarchar", sfl_special2, "''", True, 4))
            .Add(New clsFieldL("sfl_special3", "nvarchar", sfl_special3, "''", True, 4))
            .Add(New clsFieldL("sfl_sirano", "int", sfl_sirano, 0, True, 4))
            .Add(New clsFieldL("sfl_aciklama", "nvarchar", sfl_aciklama, "''", True, 50))
            .Add(New clsFieldL("sfl_fiyatuygulama", "int", sfl_fiyatuygulama, 0, True, 1))
            .Add(New clsFieldL("sfl_fiyatformul", "nvarchar", sfl_fiyatformul, "''", True, 50))
            .Add(New clsFieldL("sfl_odepluygulama", "int", sfl_odepluygulama, 0, True, 1))
            .Add(New clsFieldL("sfl_odeplformul", "nvarchar", sfl_odeplformul, "''", True, 50))
            .Add(New clsFieldL("sfl_sabit_odeme_plani", "int", sfl_sabit_odeme_plani, 0, True, 4))
            .Add(New clsFieldL("sfl_kdvdahil", "int", sfl_kdvdahil, 0, True, 2))
            .Add(New clsFieldL("sfl_ilktarih", "datetime", sfl_ilktarih, 0, True, 16))
            .Add(New clsFieldL("sfl_sontarih", "datetime", sfl_sontarih, 0, True, 16))
            .Add(New clsFieldL("sfl_yerineuygulanacakfiyat", "int", sfl_yerineuygulanacakfiyat, 0, True, 4))
            .Add(New clsFieldL("sfl_kurhesaplamasekli", "int", sfl_kurhesaplamasekli, 0, True, 1))
            .Add(New clsFieldL("sfl_doviz_uygulama", "int", sfl_doviz_uygulama, 0, True, 1))
            .Add(New clsFieldL("sfl_sabit_doviz", "int", sfl_sabit_doviz, 0, True, 1))
            .Add(New clsFieldL("sfl_iskonto_uygulama", "int", sfl_iskonto_uygulama, 0, True, 1))
            .Add(New clsFieldL("sfl_sabit_iskonto", "nvarchar", sfl_sabit_iskonto, "''", True, 4))
        End With

        Return pFields

    End Function

    ''' <summary>
    ''' Fills the given instance from the current row, with a fallback of 0, an empty string or 1
    ''' Jan 1900 for NULL. On Error Resume Next skips any column that is missing or fails to
    ''' convert, leaving that field unchanged. bTransfer is never read here.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cSTOK_SATIS_FIYAT_LISTE_TANIMLARI As clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI)
        On Error Resume Next
        With cSTOK_SATIS_FIYAT_LISTE_TANIMLARI

            .sfl_RECno = IfDBNull(dr.Item("sfl_RECno"), 0)
            .sfl_RECid_DBCno = IfDBNull(dr.Item("sfl_RECid_DBCno"), 0)
            .sfl_RECid_RECno = IfDBNull(dr.Item("sfl_RECid_RECno"), 0)
            .sfl_SpecRECno = IfDBNull(dr.Item("sfl_SpecRECno"), 0)
            .sfl_iptal = IfDBNull(dr.Item("sfl_iptal"), 0)
            .sfl_fileid = IfDBNull(dr.Item("sfl_fileid"), 0)
            .sfl_hidden = IfDBNull(dr.Item("sfl_hidden"), 0)
            .sfl_kilitli = IfDBNull(dr.Item("sfl_kilitli"), 0)
            .sfl_degisti = IfDBNull(dr.Item("sfl_degisti"), 0)
            .sfl_checksum = IfDBNull(dr.Item("sfl_checksum"), 0)
            .sfl_create_user = IfDBNull(dr.Item("sfl_create_user"), 0)
            .sfl_create_date = IfDBNull(dr.Item("sfl_create_date"), DateSerial(1900, 1, 1))
            .sfl_lastup_user = IfDBNull(dr.Item("sfl_lastup_user"), 0)
            .sfl_lastup_date = IfDBNull(dr.Item("sfl_lastup_date"), DateSerial(1900, 1, 1))
            .sfl_special1 = IfDBNull(dr.Item("sfl_special1"), "")
            .sfl_special2 = IfDBNull(dr.Item("sfl_special2"), "")
            .sfl_special3 = IfDBNull(dr.Item("sfl_special3"), "")
            .sfl_sirano = IfDBNull(dr.Item("sfl_sirano"), 0)
            .sfl_aciklama = IfDBNull(dr.Item("sfl_aciklama"), "")
            .sfl_fiyatuygulama = IfDBNull(dr.Item("sfl_fiyatuygulama"), 0)
            .sfl_fiyatformul = IfDBNull(dr.Item("sfl_fiyatformul"), "")
            .sfl_odepluygulama = IfDBNull(dr.Item("sfl_odepluygulama"), 0)
            .sfl_odeplformul = IfDBNull(dr.Item("sfl_odeplformul"), "")
            .sfl_sabit_odeme_plani = IfDBNull(dr.Item("sfl_sabit_odeme_plani"), 0)
            .sfl_kdvdahil = IfDBNull(dr.Item("sfl_kdvdahil"), 0)
            .sfl_ilktarih = IfDBNull(dr.Item("sfl_ilktarih"), DateSerial(1900, 1, 1))
            .sfl_sontarih = IfDBNull(dr.Item("sfl_sontarih"), DateSerial(1900, 1, 1))
            .sfl_yerineuygulanacakfiyat = IfDBNull(dr.Item("sfl_yerineuygulanacakfiyat"), 0)
            .sfl_kurhesaplamasekli = IfDBNull(dr.Item("sfl_kurhesaplamasekli"), 0)
            .sfl_doviz_uygulama = IfDBNull(dr.Item("sfl_doviz_uygulama"), 0)
            .sfl_sabit_doviz = IfDBNull(dr.Item("sfl_sabit_doviz"), 0)
            .sfl_iskonto_uygulama = IfDBNull(dr.Item("sfl_iskonto_uygulama"), 0)
            .sfl_sabit_iskonto = IfDBNull(dr.Item("sfl_sabit_iskonto"), "")

        End With
    End Sub

End Class
