Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
' Customer-account table class (CARI_HESAPLAR): the local mirror and its exchange with the ERP
' server, on the same template as clsCARI_HESAP_ADRESLERI.
Public Class clsCARI_HESAPLAR

    ''' <summary>
    ''' cari_RECno is the key every query here matches on, locally and on the server. A value of 0
    ''' means the record has no number yet: Insert_Local then assigns a local one, and
    ''' UploadToServer takes the insert path.
    ''' </summary>
    Public cari_RECno As Long = 0
    Public cari_RECid_DBCno As Integer = 0
    ''' <summary>
    ''' After a server insert, UploadToServer sets this column on the new server row equal to that
    ''' row's cari_RECno.
    ''' </summary>
    Public cari_RECid_RECno As Long = 0
    Public cari_SpecRECno As Long = 0
    Public cari_iptal As Long = 0
    Public cari_fileid As Integer = 0
    Public cari_hidden As Long = 0
    Public cari_kilitli As Long = 0
    Public cari_degisti As Long = 0
    Public cari_checksum As Long = 0
    Public cari_create_user As Integer = 0
    ''' <summary>
    ''' Dates start at 1900-01-01, the same value LoadFrom_DataReader uses when a date column is
    ''' NULL, so an unset date and a NULL date read the same.
    ''' </summary>
    Public cari_create_date As Date = DateSerial(1900, 1, 1)
    Public cari_lastup_user As Integer = 0
    Public cari_lastup_date As Date = DateSerial(1900, 1, 1)
    Public cari_special1 As String = ""
    Public cari_special2 As String = ""
    Public cari_special3 As String = ""
    Public cari_kod As String = ""
    Public cari_unvan1 As String = ""
    Public cari_unvan2 As String = ""
    ''' <summary>
    ''' Byte fields travel as "int" in LoadFieldList. A stored value above 255 cannot be assigned
    ''' back into them, and LoadFrom_DataReader then leaves the old value in place.
    ''' </summary>
    Public cari_hareket_tipi As Byte = 0
    Public cari_tipi As Byte = 0
    Public cari_muh_kod As String = ""
    Public cari_muh_kod1 As String = ""
    Public cari_muh_kod2 As String = ""
    Public cari_doviz_cinsi As Byte = 0
    Public cari_doviz_cinsi1 As Byte = 0
    Public cari_doviz_cinsi2 As Byte = 0
    Public cari_vade_fark_yuz As Double = 0
    Public cari_vade_fark_yuz1 As Double = 0
    Public cari_vade_fark_yuz2 As Double = 0
    Public cari_KurHesapSekli As Byte = 0
    Public cari_vdaire_adi As String = ""
    Public cari_vdaire_no As String = ""
    Public cari_sicil_no As String = ""
    Public cari_VergiKimlikNo As String = ""
    Public cari_satis_fk As Long = 0
    Public cari_odeme_cinsi As Byte = 0
    Public cari_odeme_gunu As Byte = 0
    Public cari_odemeplan_no As Long = 0
    Public cari_opsiyon_gun As Long = 0
    Public cari_cariodemetercihi As Byte = 0
    Public cari_fatura_adres_no As Long = 0
    Public cari_sevk_adres_no As Long = 0
    Public cari_banka_tcmb_kod1 As String = ""
    Public cari_banka_tcmb_subekod1 As String = ""
    Public cari_banka_tcmb_ilkod1 As String = ""
    Public cari_banka_hesapno1 As String = ""
    Public cari_banka_tcmb_kod2 As String = ""
    Public cari_banka_tcmb_subekod2 As String = ""
    Public cari_banka_tcmb_ilkod2 As String = ""
    Public cari_banka_hesapno2 As String = ""
    Public cari_banka_tcmb_kod3 As String = ""
    Public cari_banka_tcmb_subekod3 As String = ""
    Public cari_banka_tcmb_ilkod3 As String = ""
    Public cari_banka_hesapno3 As String = ""
    Public cari_EftHesapNum As Byte = 0
    Public cari_Ana_cari_kodu As String = ""
    Public cari_satis_isk_kod As String = ""
    Public cari_sektor_kodu As String = ""
    Public cari_bolge_kodu As String = ""
    Public cari_grup_kodu As String = ""
    Public cari_temsilci_kodu As String = ""
    Public cari_muhartikeli As String = ""
    Public cari_firma_acik_kapal As Long = 0
    Public cari_BUV_tabi_fl As Long = 0
    Public cari_cari_kilitli_flg As Long = 0
    Public cari_etiket_bas_fl As Long = 0
    Public cari_Detay_incele_flg As Long = 0
    Public cari_POS_ongpesyuzde As Double = 0
    Public cari_POS_ongtaksayi As Byte = 0
    Public cari_POS_ongIskOran As Double = 0
    Public cari_kaydagiristarihi As Date = DateSerial(1900, 1, 1)
    Public cari_KabEdFCekTutar As Double = 0
    Public cari_hal_caritip As String = ""
    Public cari_HalKomYuzdesi As Double = 0
    Public cari_TeslimSuresi As Integer = 0
    Public cari_UserNo As Integer = 0
    Public cari_wwwadresi As String = ""
    Public cari_EMail As String = ""
    Public cari_CepTel As String = ""
    Public cari_MustahsilBagkurlu As Long = 0
    Public cari_MustahsilBagkurBasTar As Date = DateSerial(1900, 1, 1)
    Public cari_MustahsilBagkurBitTar As Date = DateSerial(1900, 1, 1)
    Public cari_MustahsilBabaAdi As String = ""
    Public cari_MustahsilDogumYer As String = ""
    Public cari_MustahsilDogumTar As Date = DateSerial(1900, 1, 1)
    Public cari_MustahsilSosGuvDurumu As String = ""
    Public cari_MustahsilDonum As Double = 0
    Public cari_VarsayilanGirisDepo As Long = 0
    Public cari_VarsayilanCikisDepo As Long = 0
    Public cari_Portal_Enabled As Long = 0
    Public cari_Portal_PW As String = ""
    Public cari_BagliOrtaklisa_Firma As Long = 0
    Public cari_MustahsilCuzdanNo As String = ""
    Public cari_MustahsilFabrikaKodu As String = ""
    Public cari_MustahsilFabrikaAdi As String = ""
    Public cari_MustahsilRuhsatNo As String = ""
    Public cari_MustahsilBelgeNo As String = ""
    Public cari_MustahsilGecerlilikTarihi As Date = DateSerial(1900, 1, 1)
    Public cari_MustahsilZiraatOdasi As String = ""

    ''' <summary>
    ''' 0 = as downloaded, 2 = created on this device, 3 = changed on this device (SendCariToServer).
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' The table name is concatenated straight into CREATE, DROP, SELECT and generated SQL text, so
    ''' it must stay a plain identifier.
    ''' </summary>
    Private pTABLENAME As String = "CARI_HESAPLAR"
    ''' <summary>
    ''' sFilter is raw SQL appended after "WHERE 1=1", so each fragment must begin with AND.
    ''' Download_All_FromServer appends its own conditions to it, so those conditions stay on the
    ''' object after the call.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Builds CREATE TABLE from the column catalog stored locally. It finds the table's id in
    ''' sysobjectsce, reads that id's rows from syscolumnsce, and adds one nullable column per row.
    ''' Any failure returns False instead of raising.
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
            ' A table with no catalog entry gives id 0, so no catalog rows are read and the CREATE
            ' statement holds only MID and bTransfer.
            idValue = IfDBNull(.ExecuteScalar, 0)
            .Parameters.Clear()
            'Kolonları al..
            .CommandText = "SELECT * FROM syscolumnsce WHERE id = @id"
            .Parameters.AddWithValue("@id", idValue)
            ' Each catalog row supplies a name, an xtype and a length, and the new table's columns
            ' follow the order in which the reader returns them.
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
            ' MID is a local identity key only. Nothing in this class reads it back, and rows are
            ' addressed by cari_RECno instead.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To colList.Count - 1
                sysColumn = colList.Item(i)
                .CommandText = .CommandText & sysColumn.columnName & " " & GetADOTypeCE(sysColumn.xtype)
                ' Only nvarchar gets a length. A catalog row named cari_kod whose xtype maps to
                ' nvarchar with length 25 yields "cari_kod nvarchar(25) NULL,", while other types
                ' get only the type name.
                If UCase(GetADOTypeCE(sysColumn.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & sysColumn.length & ")"
                End If
                .CommandText = .CommandText & " " & "NULL" & ","
            Next
            ' bTransfer closes the column list, absorbing the trailing comma of the loop, and
            ' defaults to 0, the as-downloaded state.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .ExecuteNonQuery()
        End With
        ' Columns the server catalog did not list (or no catalog downloaded yet) come from
        ' DefaultFieldList.
        AddColumnsFromDefaultFieldList(pTABLENAME, colList, DefaultFieldList())
        ' Reached only when every step ran. An error in the CREATE jumps past
        ' AddColumnsFromDefaultFieldList, so that step does not run.
        Return True
L0:
        ' objReader is still Nothing when the failure came before the catalog read, hence the
        ' check.
        If Not objReader Is Nothing Then objReader.Close()
        Return False
    End Function

    ''' <summary>
    ''' Inserts every LoadFieldList column plus bTransfer as a new local row. Any failure returns
    ''' False instead of raising.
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
        If cari_RECno = 0 Then
            ' With rows 1, 2 and 7 present, MAX is 7 and the record becomes 8. On an empty table
            ' MAX is NULL, IfDBNull gives 0 and the record becomes 1. The number is written into
            ' cari_RECno itself.
            cmd.CommandText = "SELECT MAX(cari_RECno) as MAXID FROM CARI_HESAPLAR"
            cari_RECno = IfDBNull(cmd.ExecuteScalar, 0) + 1
        End If

        ' The field list is built after the number is settled, because LoadFieldList reads the
        ' current field values when called.
        FieldList = LoadFieldList()
        For i = 0 To FieldList.Count - 1
            sColumns = sColumns & FieldList.Item(i).sName & ","
            sValues = sValues & "@" & FieldList.Item(i).sName & ","
        Next
        ' The column and parameter lists are built in the same order and each ends with a comma,
        ' which the final bTransfer entry completes.
        cmd.CommandText = "INSERT INTO CARI_HESAPLAR (" & sColumns & "bTransfer) VALUES (" & sValues & "@bTransfer)"
        ' AddParameters binds one parameter per listed field plus @bTransfer, matching the
        ' placeholders above by name.
        AddParameters(cmd, FieldList)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Return True
L0:
        Return False
    End Function

    ''' <summary>
    ''' Overwrites every column of the local row whose cari_RECno matches, bTransfer included. With
    ''' no error handler here, a failure reaches the caller. If no row matches, nothing changes and
    ''' True is still returned.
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
            ' @cari_RECno in the WHERE clause is the same parameter AddParameters binds for the
            ' SET list, since cari_RECno is part of the field list.
            .CommandText = "UPDATE CARI_HESAPLAR SET " & sSet & "bTransfer = @bTransfer WHERE cari_RECno = @cari_RECno"
            AddParameters(cmd, FieldList)
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return True
    End Function

    ''' <summary>
    ''' Loads the local row with the current cari_RECno into this object. It returns False only when
    ''' the local connection is closed; a missing row still returns True and leaves the fields as
    ''' they were.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim objReader As SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM CARI_HESAPLAR WHERE cari_RECno = @cari_RECno"
            .Parameters.AddWithValue("@cari_RECno", cari_RECno)
            objReader = .ExecuteReader
            If objReader.Read Then
                LoadFrom_DataReader(objReader, Me)
                ' bTransfer is read separately because LoadFrom_DataReader does not set it.
                bTransfer = IfDBNull(objReader.Item("bTransfer"), 0)
            End If
            objReader.Close()
            objReader.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function

    ''' <summary>
    ''' Loads the server row with this cari_RECno into the object. Zero rows still return True with
    ''' the fields unchanged, and any error returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim cmd As New SqlClient.SqlCommand
        Dim objReader As SqlDataReader
        Dim bWasOpen As Boolean

        Select_Online = False
        ' bWasOpen records whether the connection was already open, so that only a connection
        ' opened by this call is closed at the end.
        If dbConn.State <> ConnectionState.Open Then
            bWasOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasOpen = True
        End If
        With cmd
            .CommandText = GenerateSelectQuery(pTABLENAME, LoadFieldList()) & _
            "WHERE cari_RECno = @cari_RECno"
            .Parameters.AddWithValue("@cari_RECno", cari_RECno)
            .Connection = dbConn
            objReader = .ExecuteReader
        End With

        ' If several rows come back, each is loaded in turn and the last one's values remain.
        While objReader.Read
            LoadFrom_DataReader(objReader, Me)
        End While

        objReader.Close()
        Select_Online = True
        ' A connection that was already open before the call is left open for the caller.
        If bWasOpen = False Then StopDBConn()
        Exit Function

L0:
        If bWasOpen = False Then StopDBConn()
        Exit Function
    End Function

    ''' <summary>
    ''' A record without a server number (cari_RECno 0) is inserted and gets the new number;
    ''' any other is updated in place.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        ' trans is attached to a command on dbConn, so it has to belong to that connection. The
        ' server connection is closed afterwards only if this call opened it.
        On Error GoTo L1
        Dim bWasOpen As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim objReader As SqlClient.SqlDataReader
        Dim updateStatement As String
        UploadToServer = False
        ' The local connection is only checked, not used, so a record can be pushed only while the
        ' local database is open.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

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
        cmd.Transaction = trans

        ' The insert path runs the generated INSERT, then an UPDATE that copies the new identity
        ' into cari_RECid_RECno, then a read of @@IDENTITY into cari_RECno. The UPDATE adds no
        ' row, so @@IDENTITY still names the inserted row for both later statements.
        If cari_RECno = 0 Then
            updateStatement = GenerateInsertQueryOnline(pTABLENAME, "cari_", LoadFieldList())
            ' An empty generated statement is treated as a failure: control jumps to the error
            ' message and False is returned.
            If updateStatement = String.Empty Then GoTo L1
            cmd.CommandText = updateStatement
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE CARI_HESAPLAR SET cari_RECid_RECno=cari_RECno " & _
            "WHERE cari_RECno=@@IDENTITY"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "select @@IDENTITY as RECid"
            objReader = cmd.ExecuteReader
            If objReader.Read Then
                ' For example, if the server assigns 5012, that row's cari_RECid_RECno becomes
                ' 5012 and this object's cari_RECno becomes 5012. A later upload of the same
                ' object then takes the update path.
                cari_RECno = objReader.Item("RECid")
            End If
            objReader.Close()
        Else
            updateStatement = GenerateUpdateQueryOnline(pTABLENAME, "cari_", LoadFieldList())
            If updateStatement = String.Empty Then GoTo L1
            ' The WHERE clause is appended here, so the generated update statement must end just
            ' before it.
            cmd.CommandText = updateStatement & " WHERE cari_RECno = @cari_RECno"
            cmd.Parameters.AddWithValue("@cari_RECno", cari_RECno)
            cmd.ExecuteNonQuery()
        End If

        ' On success, only a connection this call opened is closed before returning.
        If bWasOpen = False Then StopDBConn()
        Return True
' Reached only on error, since the success path returns first. The message shows the error number
' and text, and False is returned.
L1:     UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Fills the local table from the server. With both flags False, every local row is deleted and
    ''' all server rows are loaded. bKaldigiYerdenDevanEt continues a full load after the highest
    ''' local cari_RECno, and bOnlyModified fetches rows edited since the newest local
    ''' cari_lastup_date. It returns True when the loop ends, including after a cancel.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo L0

        Dim cmd As New SqlClient.SqlCommand
        Dim objReaderOnline As SqlClient.SqlDataReader

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim objReaderLocal As SqlServerCe.SqlCeDataReader

        Dim bWasOpen As Boolean
        Dim Mikro1_temp As clsCARI_HESAPLAR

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
                ' Without resuming, the local table is emptied first, so every server row arrives
                ' as a fresh insert.
                If bKaldigiYerdenDevanEt = False Then
                    .CommandText = "DELETE FROM CARI_HESAPLAR"
                    .ExecuteNonQuery()
                Else
                    ' MAX over an empty table returns one NULL row, which IfDBNull turns into 0,
                    ' so every server row is selected. With local rows up to 120, only server rows
                    ' above 120 are fetched.
                    .CommandText = "SELECT MAX(cari_RECno) as MAX_RECno FROM CARI_HESAPLAR " & _
                    "WHERE 1=1 "
                    objReaderLocal = .ExecuteReader
                    If objReaderLocal.Read Then
                        ' The condition goes into sFilter and its parameter onto cmd, so both the
                        ' count query and the row query below use it.
                        sFilter = sFilter & "AND cari_RECno > @MAX_RECno"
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
                ' This local query also applies any filter already in sFilter, so that filter
                ' limits which local rows count towards the newest date.
                .CommandText = "SELECT MAX(cari_lastup_date) as MAX_EditDate FROM CARI_HESAPLAR " & _
                "WHERE 1=1 " & sFilter
                objReaderLocal = .ExecuteReader
                If objReaderLocal.Read Then
                    ' An empty local table gives NULL and adds no condition, so all server rows
                    ' are fetched and each goes through the insert-or-update check. Because of >=,
                    ' rows edited at exactly the newest stored time come back again; they exist
                    ' locally, so they are updated, not duplicated.
                    If Not IsDBNull(objReaderLocal.Item("MAX_EditDate")) Then
                        sFilter = sFilter & " AND cari_lastup_date>=@MAX_EditDate "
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
            ' The count uses the same filter and parameters as the row query, so
            ' glb_ProsesMaxRecord matches the number of rows about to be read. NOLOCK reads the
            ' server table without waiting on its locks.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_HESAPLAR WITH (NOLOCK) " & _
            "WHERE 1=1 " & sFilter
            objReaderOnline = .ExecuteReader
            glb_ProsesMaxRecord = 0 : glb_ProsesActiveRecord = 0
            If objReaderOnline.Read Then
                glb_ProsesMaxRecord = IfDBNull(objReaderOnline.Item("ToplamKayit"), 0)
            End If
            ' The count reader is closed before the next ExecuteReader, because a SqlConnection
            ' allows only one open reader unless multiple active result sets are enabled.
            objReaderOnline.Close()
            .CommandText = GenerateSelectQuery(pTABLENAME, LoadFieldList()) & _
            " WHERE 1 = 1 " & sFilter
            If bOnlyModified = True Then
                ' Modified rows arrive oldest edit first, with cari_RECno breaking ties between
                ' equal times.
                .CommandText = .CommandText & "  ORDER BY cari_lastup_date,cari_RECno "
            Else
                ' Full loads arrive in cari_RECno order. If such a load stops part way, the
                ' highest local number marks where the resume mode continues.
                .CommandText = .CommandText & " ORDER BY cari_RECno "
            End If
            objReaderOnline = .ExecuteReader
        End With

        While objReaderOnline.Read
            ' The counter is raised before the row is written, so after a failure it includes the
            ' failing row.
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Passing bNoControl as True skips the constructor's table checks for each row.
            Mikro1_temp = New clsCARI_HESAPLAR(True, False)
            LoadFrom_DataReader(objReaderOnline, Mikro1_temp)

            ' Rows are inserted directly when there is no filter at all, or when resuming, where
            ' the > condition brings only numbers not yet present. Otherwise each row is looked up
            ' locally: missing rows are inserted and existing ones are overwritten. The temporary
            ' record's bTransfer is 0, so both paths store rows as downloaded, replacing a local 2
            ' or 3 on update.
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                Mikro1_temp.Insert_Local()
            Else
                bContinue = True
                ' A new command is built for each row because the previous one was disposed at the
                ' end of its block.
                cmdLocal = New SqlServerCe.SqlCeCommand
                With cmdLocal
                    .Connection = dbConnCE
                    .CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR " & _
                    "WHERE cari_RECno = @cari_RECno"
                    .Parameters.AddWithValue("@cari_RECno", Mikro1_temp.cari_RECno)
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
            ' DoEvents lets pending UI messages run between rows, so other code can set
            ' glb_ProsesCanceled. Rows already written stay in the table.
            Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        ' A cancel still reaches this point, so the function reports True for a partial load.
        objReaderOnline.Close()
        Download_All_FromServer = True
        If bWasOpen = False Then StopDBConn()
        Exit Function
L0:
        ' On error, the readers are closed if they were ever assigned, and the function returns
        ' False.
        If Not IsNothing(objReaderOnline) Then objReaderOnline.Close()
        If Not IsNothing(objReaderLocal) Then objReaderLocal.Close()
    End Function

    ''' <summary>
    ''' Drops the local table. It does nothing when the local connection is closed or the table does
    ''' not exist.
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
        ' Passing bNoControl as True skips every check. Download_All_FromServer uses it for each
        ' record it builds.
        If bNoControl = True Then Exit Sub

        'Tablo yoksa - yarat - varsa bisey yapma olduğu gibi kalsın.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        ' Existence is read before the catalog download. An existing table is never rebuilt or
        ' altered here, even when new column information arrives.
        Dim bExists As Boolean = TableExists(pTABLENAME)

        ' The download runs whenever it is requested, even when the table already exists.
        If bDownloadSysObjects = True Then DownloadSysObjects()

        If bExists = False Then
            CreateTable_Local()
        End If

    End Sub
    ''' <summary>
    ''' Passes this table's name to DownloadSysObjs, the step the constructor runs before
    ''' CreateTable_Local when asked.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Builds one clsFieldL per column in a fixed order, each with a name, an SQL type, the current
    ''' value, a default and a size. This order sets the column and parameter order in Insert_Local
    ''' and Update_Local and the field list handed to the server query generators. Adding a column
    ''' needs a field, an entry here and a line in LoadFrom_DataReader.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim FieldList As New clsFieldList
        With FieldList
            ' int entries carry sizes of 1, 2 or 4 whether the field is Byte, Integer or Long. The
            ' type name, not the size, picks the conversion in AddParameters.
            .Add(New clsFieldL("cari_RECno", "int", cari_RECno, "0", False, 4))
            .Add(New clsFieldL("cari_RECid_DBCno", "int", cari_RECid_DBCno, "0", False, 2))
            .Add(New clsFieldL("cari_RECid_RECno", "int", cari_RECid_RECno, "0", False, 4))
            .Add(New clsFieldL("cari_SpecRECno", "int", cari_SpecRECno, "0", False, 4))
            .Add(New clsFieldL("cari_iptal", "int", cari_iptal, "0", False, 2))
            .Add(New clsFieldL("cari_fileid", "int", cari_fileid, "0", False, 2))
            .Add(New clsFieldL("cari_hidden", "int", cari_hidden, "0", False, 2))
            .Add(New clsFieldL("cari_kilitli", "int", cari_kilitli, "0", False, 2))
            .Add(New clsFieldL("cari_degisti", "int", cari_degisti, "0", False, 2))
            .Add(New clsFieldL("cari_checksum", "int", cari_checksum, "0", False, 4))
            .Add(New clsFieldL("cari_create_user", "int", cari_create_user, "0", False, 2))
            ' datetime entries use "0" as their default while nvarchar entries use empty text;
            ' DefaultFieldList turns only the nvarchar defaults into quoted literals.
            .Add(New clsFieldL("cari_create_date", "datetime", cari_create_date, "0", False, 16))
            .Add(New clsFieldL("cari_lastup_user", "int", cari_lastup_user, "0", False, 2))
            .Add(New clsFieldL("cari_lastup_date", "datetime", cari_lastup_date, "0", False, 16))
            .Add(New clsFieldL("cari_special1", "nvarchar", cari_special1, "", False, 4))
            .Add(New clsFieldL("cari_special2", "nvarchar", cari_special2, "", False, 4))
            .Add(New clsFieldL("cari_special3", "nvarchar", cari_special3, "", False, 4))
            .Add(New clsFieldL("cari_kod", "nvarchar", cari_kod, "", False, 25))
            .Add(New clsFieldL("cari_unvan1", "nvarchar", cari_unvan1, "", False, 50))
            .Add(New clsFieldL("cari_unvan2", "nvarchar", cari_unvan2, "", False, 50))
            .Add(New clsFieldL("cari_hareket_tipi", "int", cari_hareket_tipi, "0", False, 1))
            .Add(New clsFieldL("cari_tipi", "int", cari_tipi, "0", False, 1))
            .Add(New clsFieldL("cari_muh_kod", "nvarchar", cari_muh_kod, "", False, 40))
            .Add(New clsFieldL("cari_muh_kod1", "nvarchar", cari_muh_kod1, "", False, 40))
            .Add(New clsFieldL("cari_muh_kod2", "nvarchar", cari_muh_kod2, "", False, 40))
            .Add(New clsFieldL("cari_doviz_cinsi", "int", cari_doviz_cinsi, "0", False, 1))
            .Add(New clsFieldL("cari_doviz_cinsi1", "int", cari_doviz_cinsi1, "0", False, 1))
            .Add(New clsFieldL("cari_doviz_cinsi2", "int", cari_doviz_cinsi2, "0", False, 1))
            .Add(New clsFieldL("cari_vade_fark_yuz", "float", cari_vade_fark_yuz, "0", False, 8))
            .Add(New clsFieldL("cari_vade_fark_yuz1", "float", cari_vade_fark_yuz1, "0", False, 8))
            .Add(New clsFieldL("cari_vade_fark_yuz2", "float", cari_vade_fark_yuz2, "0", False, 8))
            .Add(New clsFieldL("cari_KurHesapSekli", "int", cari_KurHesapSekli, "0", False, 1))
            .Add(New clsFieldL("cari_vdaire_adi", "nvarchar", cari_vdaire_adi, "", False, 20))
            .Add(New clsFieldL("cari_vdaire_no", "nvarchar", cari_vdaire_no, "", False, 15))
            .Add(New clsFieldL("cari_sicil_no", "nvarchar", cari_sicil_no, "", False, 15))
            .Add(New clsFieldL("cari_VergiKimlikNo", "nvarchar", cari_VergiKimlikNo, "", False, 10))
            .Add(New clsFieldL("cari_satis_fk", "int", cari_satis_fk, "0", False, 4))
            .Add(New clsFieldL("cari_odeme_cinsi", "int", cari_odeme_cinsi, "0", False, 1))
            .Add(New clsFieldL("cari_odeme_gunu", "int", cari_odeme_gunu, "0", False, 1))
            .Add(New clsFieldL("cari_odemeplan_no", "int", cari_odemeplan_no, "0", False, 4))
            .Add(New clsFieldL("cari_opsiyon_gun", "int", cari_opsiyon_gun, "0", False, 4))
            .Add(New clsFieldL("cari_cariodemetercihi", "int", cari_cariodemetercihi, "0", False, 1))
            .Add(New clsFieldL("cari_fatura_adres_no", "int", cari_fatura_adres_no, "0", False, 4))
            .Add(New clsFieldL("cari_sevk_adres_no", "int", cari_sevk_adres_no, "0", False, 4))
            .Add(New clsFieldL("cari_banka_tcmb_kod1", "nvarchar", cari_banka_tcmb_kod1, "", False, 4))
            .Add(New clsFieldL("cari_banka_tcmb_subekod1", "nvarchar", cari_banka_tcmb_subekod1, "", False, 8))
            .Add(New clsFieldL("cari_banka_tcmb_ilkod1", "nvarchar", cari_banka_tcmb_ilkod1, "", False, 3))
            .Add(New clsFieldL("cari_banka_hesapno1", "nvarchar", cari_banka_hesapno1, "", False, 30))
            .Add(New clsFieldL("cari_banka_tcmb_kod2", "nvarchar", cari_banka_tcmb_kod2, "", False, 4))
            .Add(New clsFieldL("cari_banka_tcmb_subekod2", "nvarchar", cari_banka_tcmb_subekod2, "", False, 8))
            .Add(New clsFieldL("cari_banka_tcmb_ilkod2", "nvarchar", cari_banka_tcmb_ilkod2, "", False, 3))
            .Add(New clsFieldL("cari_banka_hesapno2", "nvarchar", cari_banka_hesapno2, "", False, 30))
            .Add(New clsFieldL("cari_banka_tcmb_kod3", "nvarchar", cari_banka_tcmb_kod3, "", False, 4))
            .Add(New clsFieldL("cari_banka_tcmb_subekod3", "nvarchar", cari_banka_tcmb_subekod3, "", False, 8))
            .Add(New clsFieldL("cari_banka_tcmb_ilkod3", "nvarchar", cari_banka_tcmb_ilkod3, "", False, 3))
            .Add(New clsFieldL("cari_banka_hesapno3", "nvarchar", cari_banka_hesapno3, "", False, 30))
            .Add(New clsFieldL("cari_EftHesapNum", "int", cari_EftHesapNum, "0", False, 1))
            .Add(New clsFieldL("cari_Ana_cari_kodu", "nvarchar", cari_Ana_cari_kodu, "", False, 25))
            .Add(New clsFieldL("cari_satis_isk_kod", "nvarchar", cari_satis_isk_kod, "", False, 4))
            .Add(New clsFieldL("cari_sektor_kodu", "nvarchar", cari_sektor_kodu, "", False, 25))
            .Add(New clsFieldL("cari_bolge_kodu", "nvarchar", cari_bolge_kodu, "", False, 25))
            .Add(New clsFieldL("cari_grup_kodu", "nvarchar", cari_grup_kodu, "", False, 25))
            .Add(New clsFieldL("cari_temsilci_kodu", "nvarchar", cari_temsilci_kodu, "", False, 25))
            .Add(New clsFieldL("cari_muhartikeli", "nvarchar", cari_muhartikeli, "", False, 10))
            .Add(New clsFieldL("cari_firma_acik_kapal", "int", cari_firma_acik_kapal, "0", False, 2))
            .Add(New clsFieldL("cari_BUV_tabi_fl", "int", cari_BUV_tabi_fl, "0", False, 2))
            .Add(New clsFieldL("cari_cari_kilitli_flg", "int", cari_cari_kilitli_flg, "0", False, 2))
            .Add(New clsFieldL("cari_etiket_bas_fl", "int", cari_etiket_bas_fl, "0", False, 2))
            .Add(New clsFieldL("cari_Detay_incele_flg", "int", cari_Detay_incele_flg, "0", False, 2))
            .Add(New clsFieldL("cari_POS_ongpesyuzde", "float", cari_POS_ongpesyuzde, "0", False, 8))
            .Add(New clsFieldL("cari_POS_ongtaksayi", "int", cari_POS_ongtaksayi, "0", False, 1))
            .Add(New clsFieldL("cari_POS_ongIskOran", "float", cari_POS_ongIskOran, "0", False, 8))
            .Add(New clsFieldL("cari_kaydagiristarihi", "datetime", cari_kaydagiristarihi, "0", False, 16))
            .Add(New clsFieldL("cari_KabEdFCekTutar", "float", cari_KabEdFCekTutar, "0", False, 8))
            .Add(New clsFieldL("cari_hal_caritip", "nvarchar", cari_hal_caritip, "", False, 1))
            .Add(New clsFieldL("cari_HalKomYuzdesi", "float", cari_HalKomYuzdesi, "0", False, 8))
            .Add(New clsFieldL("cari_TeslimSuresi", "int", cari_TeslimSuresi, "0", False, 2))
            .Add(New clsFieldL("cari_UserNo", "int", cari_UserNo, "0", False, 2))
            .Add(New clsFieldL("cari_wwwadresi", "nvarchar", cari_wwwadresi, "", False, 30))
            .Add(New clsFieldL("cari_EMail", "nvarchar", cari_EMail, "", False, 30))
            .Add(New clsFieldL("cari_CepTel", "nvarchar", cari_CepTel, "", False, 20))
            .Add(New clsFieldL("cari_MustahsilBagkurlu", "int", cari_MustahsilBagkurlu, "0", False, 2))
            .Add(New clsFieldL("cari_MustahsilBagkurBasTar", "datetime", cari_MustahsilBagkurBasTar, "0", False, 16))
            .Add(New clsFieldL("cari_MustahsilBagkurBitTar", "datetime", cari_MustahsilBagkurBitTar, "0", False, 16))
            .Add(New clsFieldL("cari_MustahsilBabaAdi", "nvarchar", cari_MustahsilBabaAdi, "", False, 30))
            .Add(New clsFieldL("cari_MustahsilDogumYer", "nvarchar", cari_MustahsilDogumYer, "", False, 30))
            .Add(New clsFieldL("cari_MustahsilDogumTar", "datetime", cari_MustahsilDogumTar, "0", False, 16))
            .Add(New clsFieldL("cari_MustahsilSosGuvDurumu", "nvarchar", cari_MustahsilSosGuvDurumu, "", False, 20))
            .Add(New clsFieldL("cari_MustahsilDonum", "float", cari_MustahsilDonum, "0", False, 8))
            .Add(New clsFieldL("cari_VarsayilanGirisDepo", "int", cari_VarsayilanGirisDepo, "0", False, 4))
            .Add(New clsFieldL("cari_VarsayilanCikisDepo", "int", cari_VarsayilanCikisDepo, "0", False, 4))
            .Add(New clsFieldL("cari_Portal_Enabled", "int", cari_Portal_Enabled, "0", False, 2))
            .Add(New clsFieldL("cari_Portal_PW", "nvarchar", cari_Portal_PW, "", False, 30))
            .Add(New clsFieldL("cari_BagliOrtaklisa_Firma", "int", cari_BagliOrtaklisa_Firma, "0", False, 4))
            .Add(New clsFieldL("cari_MustahsilCuzdanNo", "nvarchar", cari_MustahsilCuzdanNo, "", False, 20))
            .Add(New clsFieldL("cari_MustahsilFabrikaKodu", "nvarchar", cari_MustahsilFabrikaKodu, "", False, 25))
            .Add(New clsFieldL("cari_MustahsilFabrikaAdi", "nvarchar", cari_MustahsilFabrikaAdi, "", False, 50))
            .Add(New clsFieldL("cari_MustahsilRuhsatNo", "nvarchar", cari_MustahsilRuhsatNo, "", False, 20))
            .Add(New clsFieldL("cari_MustahsilBelgeNo", "nvarchar", cari_MustahsilBelgeNo, "", False, 20))
            .Add(New clsFieldL("cari_MustahsilGecerlilikTarihi", "datetime", cari_MustahsilGecerlilikTarihi, "0", False, 16))
            .Add(New clsFieldL("cari_MustahsilZiraatOdasi", "nvarchar", cari_MustahsilZiraatOdasi, "", False, 50))
        End With
        Return FieldList
    End Function
    ''' <summary>
    ''' The same columns with their server sizes and the text defaults AddColumn writes as SQL.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        ' Starts from the live field list, so the current values come along, and only the defaults
        ' are changed.
        Dim FieldList As clsFieldList = LoadFieldList()
        Dim i As Integer
        For i = 0 To FieldList.Count - 1
            ' For example, cari_kod's default changes from empty text to '' so that it is a valid
            ' SQL string literal, while numeric and date defaults keep "0".
            If FieldList.Item(i).sType = "nvarchar" Then FieldList.Item(i).sDefaultValue = "''"
        Next
        Return FieldList
    End Function
    ''' <summary>
    ''' dr is a server SqlDataReader or a local SqlCeDataReader; a column it lacks is skipped.
    ''' </summary>
    Private Sub LoadFrom_DataReader(ByVal dr As Object, ByVal cCARI_HESAPLAR As clsCARI_HESAPLAR)
        ' Under On Error Resume Next, a column missing from the reader or a value that does not
        ' fit its field (say 300 into a Byte) leaves that field unchanged, and the remaining
        ' fields still load.
        On Error Resume Next
        With cCARI_HESAPLAR
            ' dr is late-bound under Option Strict Off, so the same Item calls work on both reader
            ' types.
            .cari_RECno = IfDBNull(dr.Item("cari_RECno"), 0)
            .cari_RECid_DBCno = IfDBNull(dr.Item("cari_RECid_DBCno"), 0)
            .cari_RECid_RECno = IfDBNull(dr.Item("cari_RECid_RECno"), 0)
            .cari_SpecRECno = IfDBNull(dr.Item("cari_SpecRECno"), 0)
            .cari_iptal = IfDBNull(dr.Item("cari_iptal"), 0)
            .cari_fileid = IfDBNull(dr.Item("cari_fileid"), 0)
            .cari_hidden = IfDBNull(dr.Item("cari_hidden"), 0)
            .cari_kilitli = IfDBNull(dr.Item("cari_kilitli"), 0)
            .cari_degisti = IfDBNull(dr.Item("cari_degisti"), 0)
            .cari_checksum = IfDBNull(dr.Item("cari_checksum"), 0)
            .cari_create_user = IfDBNull(dr.Item("cari_create_user"), 0)
            ' NULL dates become 1900-01-01 to match the field defaults.
            .cari_create_date = IfDBNull(dr.Item("cari_create_date"), #1900-01-01#)
            .cari_lastup_user = IfDBNull(dr.Item("cari_lastup_user"), 0)
            .cari_lastup_date = IfDBNull(dr.Item("cari_lastup_date"), #1900-01-01#)
            .cari_special1 = IfDBNull(dr.Item("cari_special1"), "")
            .cari_special2 = IfDBNull(dr.Item("cari_special2"), "")
            .cari_special3 = IfDBNull(dr.Item("cari_special3"), "")
            .cari_kod = IfDBNull(dr.Item("cari_kod"), "")
            .cari_unvan1 = IfDBNull(dr.Item("cari_unvan1"), "")
            .cari_unvan2 = IfDBNull(dr.Item("cari_unvan2"), "")
            .cari_hareket_tipi = IfDBNull(dr.Item("cari_hareket_tipi"), 0)
            .cari_tipi = IfDBNull(dr.Item("cari_tipi"), 0)
            .cari_muh_kod = IfDBNull(dr.Item("cari_muh_kod"), "")
            .cari_muh_kod1 = IfDBNull(dr.Item("cari_muh_kod1"), "")
            .cari_muh_kod2 = IfDBNull(dr.Item("cari_muh_kod2"), "")
            .cari_doviz_cinsi = IfDBNull(dr.Item("cari_doviz_cinsi"), 0)
            .cari_doviz_cinsi1 = IfDBNull(dr.Item("cari_doviz_cinsi1"), 0)
            .cari_doviz_cinsi2 = IfDBNull(dr.Item("cari_doviz_cinsi2"), 0)
            .cari_vade_fark_yuz = IfDBNull(dr.Item("cari_vade_fark_yuz"), 0)
            .cari_vade_fark_yuz1 = IfDBNull(dr.Item("cari_vade_fark_yuz1"), 0)
            .cari_vade_fark_yuz2 = IfDBNull(dr.Item("cari_vade_fark_yuz2"), 0)
            .cari_KurHesapSekli = IfDBNull(dr.Item("cari_KurHesapSekli"), 0)
            .cari_vdaire_adi = IfDBNull(dr.Item("cari_vdaire_adi"), "")
            .cari_vdaire_no = IfDBNull(dr.Item("cari_vdaire_no"), "")
            .cari_sicil_no = IfDBNull(dr.Item("cari_sicil_no"), "")
            .cari_VergiKimlikNo = IfDBNull(dr.Item("cari_VergiKimlikNo"), "")
            .cari_satis_fk = IfDBNull(dr.Item("cari_satis_fk"), 0)
            .cari_odeme_cinsi = IfDBNull(dr.Item("cari_odeme_cinsi"), 0)
            .cari_odeme_gunu = IfDBNull(dr.Item("cari_odeme_gunu"), 0)
            .cari_odemeplan_no = IfDBNull(dr.Item("cari_odemeplan_no"), 0)
            .cari_opsiyon_gun = IfDBNull(dr.Item("cari_opsiyon_gun"), 0)
            .cari_cariodemetercihi = IfDBNull(dr.Item("cari_cariodemetercihi"), 0)
            .cari_fatura_adres_no = IfDBNull(dr.Item("cari_fatura_adres_no"), 0)
            .cari_sevk_adres_no = IfDBNull(dr.Item("cari_sevk_adres_no"), 0)
            .cari_banka_tcmb_kod1 = IfDBNull(dr.Item("cari_banka_tcmb_kod1"), "")
            .cari_banka_tcmb_subekod1 = IfDBNull(dr.Item("cari_banka_tcmb_subekod1"), "")
            .cari_banka_tcmb_ilkod1 = IfDBNull(dr.Item("cari_banka_tcmb_ilkod1"), "")
            .cari_banka_hesapno1 = IfDBNull(dr.Item("cari_banka_hesapno1"), "")
            .cari_banka_tcmb_kod2 = IfDBNull(dr.Item("cari_banka_tcmb_kod2"), "")
            .cari_banka_tcmb_subekod2 = IfDBNull(dr.Item("cari_banka_tcmb_subekod2"), "")
            .cari_banka_tcmb_ilkod2 = IfDBNull(dr.Item("cari_banka_tcmb_ilkod2"), "")
            .cari_banka_hesapno2 = IfDBNull(dr.Item("cari_banka_hesapno2"), "")
            .cari_banka_tcmb_kod3 = IfDBNull(dr.Item("cari_banka_tcmb_kod3"), "")
            .cari_banka_tcmb_subekod3 = IfDBNull(dr.Item("cari_banka_tcmb_subekod3"), "")
            .cari_banka_tcmb_ilkod3 = IfDBNull(dr.Item("cari_banka_tcmb_ilkod3"), "")
            .cari_banka_hesapno3 = IfDBNull(dr.Item("cari_banka_hesapno3"), "")
            .cari_EftHesapNum = IfDBNull(dr.Item("cari_EftHesapNum"), 0)
            .cari_Ana_cari_kodu = IfDBNull(dr.Item("cari_Ana_cari_kodu"), "")
            .cari_satis_isk_kod = IfDBNull(dr.Item("cari_satis_isk_kod"), "")
            .cari_sektor_kodu = IfDBNull(dr.Item("cari_sektor_kodu"), "")
            .cari_bolge_kodu = IfDBNull(dr.Item("cari_bolge_kodu"), "")
            .cari_grup_kodu = IfDBNull(dr.Item("cari_grup_kodu"), "")
            .cari_temsilci_kodu = IfDBNull(dr.Item("cari_temsilci_kodu"), "")
            .cari_muhartikeli = IfDBNull(dr.Item("cari_muhartikeli"), "")
            .cari_firma_acik_kapal = IfDBNull(dr.Item("cari_firma_acik_kapal"), 0)
            .cari_BUV_tabi_fl = IfDBNull(dr.Item("cari_BUV_tabi_fl"), 0)
            .cari_cari_kilitli_flg = IfDBNull(dr.Item("cari_cari_kilitli_flg"), 0)
            .cari_etiket_bas_fl = IfDBNull(dr.Item("cari_etiket_bas_fl"), 0)
            .cari_Detay_incele_flg = IfDBNull(dr.Item("cari_Detay_incele_flg"), 0)
            .cari_POS_ongpesyuzde = IfDBNull(dr.Item("cari_POS_ongpesyuzde"), 0)
            .cari_POS_ongtaksayi = IfDBNull(dr.Item("cari_POS_ongtaksayi"), 0)
            .cari_POS_ongIskOran = IfDBNull(dr.Item("cari_POS_ongIskOran"), 0)
            .cari_kaydagiristarihi = IfDBNull(dr.Item("cari_kaydagiristarihi"), #1900-01-01#)
            .cari_KabEdFCekTutar = IfDBNull(dr.Item("cari_KabEdFCekTutar"), 0)
            .cari_hal_caritip = IfDBNull(dr.Item("cari_hal_caritip"), "")
            .cari_HalKomYuzdesi = IfDBNull(dr.Item("cari_HalKomYuzdesi"), 0)
            .cari_TeslimSuresi = IfDBNull(dr.Item("cari_TeslimSuresi"), 0)
            .cari_UserNo = IfDBNull(dr.Item("cari_UserNo"), 0)
            .cari_wwwadresi = IfDBNull(dr.Item("cari_wwwadresi"), "")
            .cari_EMail = IfDBNull(dr.Item("cari_EMail"), "")
            .cari_CepTel = IfDBNull(dr.Item("cari_CepTel"), "")
            .cari_MustahsilBagkurlu = IfDBNull(dr.Item("cari_MustahsilBagkurlu"), 0)
            .cari_MustahsilBagkurBasTar = IfDBNull(dr.Item("cari_MustahsilBagkurBasTar"), #1900-01-01#)
            .cari_MustahsilBagkurBitTar = IfDBNull(dr.Item("cari_MustahsilBagkurBitTar"), #1900-01-01#)
            .cari_MustahsilBabaAdi = IfDBNull(dr.Item("cari_MustahsilBabaAdi"), "")
            .cari_MustahsilDogumYer = IfDBNull(dr.Item("cari_MustahsilDogumYer"), "")
            .cari_MustahsilDogumTar = IfDBNull(dr.Item("cari_MustahsilDogumTar"), #1900-01-01#)
            .cari_MustahsilSosGuvDurumu = IfDBNull(dr.Item("cari_MustahsilSosGuvDurumu"), "")
            .cari_MustahsilDonum = IfDBNull(dr.Item("cari_MustahsilDonum"), 0)
            .cari_VarsayilanGirisDepo = IfDBNull(dr.Item("cari_VarsayilanGirisDepo"), 0)
            .cari_VarsayilanCikisDepo = IfDBNull(dr.Item("cari_VarsayilanCikisDepo"), 0)
            .cari_Portal_Enabled = IfDBNull(dr.Item("cari_Portal_Enabled"), 0)
            .cari_Portal_PW = IfDBNull(dr.Item("cari_Portal_PW"), "")
            .cari_BagliOrtaklisa_Firma = IfDBNull(dr.Item("cari_BagliOrtaklisa_Firma"), 0)
            .cari_MustahsilCuzdanNo = IfDBNull(dr.Item("cari_MustahsilCuzdanNo"), "")
            .cari_MustahsilFabrikaKodu = IfDBNull(dr.Item("cari_MustahsilFabrikaKodu"), "")
            .cari_MustahsilFabrikaAdi = IfDBNull(dr.Item("cari_MustahsilFabrikaAdi"), "")
            .cari_MustahsilRuhsatNo = IfDBNull(dr.Item("cari_MustahsilRuhsatNo"), "")
            .cari_MustahsilBelgeNo = IfDBNull(dr.Item("cari_MustahsilBelgeNo"), "")
            .cari_MustahsilGecerlilikTarihi = IfDBNull(dr.Item("cari_MustahsilGecerlilikTarihi"), #1900-01-01#)
            .cari_MustahsilZiraatOdasi = IfDBNull(dr.Item("cari_MustahsilZiraatOdasi"), "")
        End With
    End Sub
    ''' <summary>
    ''' Binds every field of FieldList, typed back from its text, plus bTransfer.
    ''' </summary>
    Private Sub AddParameters(ByVal cmd As SqlCeCommand, ByVal FieldList As clsFieldList)
        ' The type name chooses the conversion. "nvarchar" binds the text as it is, "float" goes
        ' through CDbl, "datetime" through CDate, and every other type, "int" included, through
        ' CLng. Text that does not convert throws to the caller.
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
        ' @bTransfer is not part of the field list, so every statement built from LoadFieldList
        ' must also name @bTransfer.
        cmd.Parameters.AddWithValue("@bTransfer", bTransfer)
    End Sub

#End Region

End Class
