' Syncs SIPARISLER rows between the remote SQL Server reached through dbConn and the local SQL
' Server CE database reached through dbConnCE, with one public field per table column holding a
' single row's values. UploadToServer writes the current instance to the server, inserting when
' sip_RECno is 0 and otherwise updating that row, then stores the server-assigned number back in
' sip_RECno. Download_All_FromServer reads server rows into fresh instances and writes them
' locally, either after emptying the local table, above the highest local sip_RECno, or from the
' latest local sip_lastup_date. Both methods open the remote connection only when it is closed,
' and close it again only in that case. The constructor and DropTable create or remove the local
' table.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.SqlServerCe

Partial Public Class clsSIPARISLER
    Implements IDisposable

    ''' <summary>
    ''' Zero marks a row not yet on the server: UploadToServer inserts when this is 0, otherwise
    ''' updates the server row with this number, and refreshes it after an insert.
    ''' </summary>
    Public sip_RECno As Long = 0
    Public sip_RECid_DBCno As Integer = 0
    Public sip_RECid_RECno As Long = 0
    Public sip_SpecRECno As Long = 0
    Public sip_iptal As Long = 0
    Public sip_fileid As Integer = 0
    Public sip_hidden As Long = 0
    Public sip_kilitli As Long = 0
    Public sip_degisti As Long = 0
    Public sip_checksum As Long = 0
    Public sip_create_user As Integer = 0
    Public sip_create_date As Date = DateSerial(1900, 1, 1)
    Public sip_lastup_user As Integer = 0
    Public sip_lastup_date As Date = DateSerial(1900, 1, 1)
    Public sip_special1 As String = ""
    Public sip_special2 As String = ""
    Public sip_special3 As String = ""
    Public sip_firmano As Long = 0
    Public sip_subeno As Long = 0
    Public sip_tarih As Date = DateSerial(1900, 1, 1)
    Public sip_teslim_tarih As Date = DateSerial(1900, 1, 1)
    Public sip_tip As Byte = 0
    Public sip_cins As Byte = 0
    Public sip_evrakno_seri As String = ""
    Public sip_evrakno_sira As Long = 0
    Public sip_satirno As Long = 0
    Public sip_belgeno As String = ""
    Public sip_belge_tarih As Date = DateSerial(1900, 1, 1)
    Public sip_satici_kod As String = ""
    Public sip_musteri_kod As String = ""
    Public sip_stok_kod As String = ""
    Public sip_b_fiyat As Double = 0
    Public sip_miktar As Double = 0
    Public sip_birim_pntr As Byte = 0
    Public sip_teslim_miktar As Double = 0
    Public sip_tutar As Double = 0
    Public sip_iskonto_1 As Double = 0
    Public sip_iskonto_2 As Double = 0
    Public sip_iskonto_3 As Double = 0
    Public sip_iskonto_4 As Double = 0
    Public sip_iskonto_5 As Double = 0
    Public sip_iskonto_6 As Double = 0
    Public sip_masraf_1 As Double = 0
    Public sip_masraf_2 As Double = 0
    Public sip_masraf_3 As Double = 0
    Public sip_masraf_4 As Double = 0
    Public sip_vergi_pntr As Byte = 0
    Public sip_vergi As Double = 0
    Public sip_masvergi_pntr As Byte = 0
    Public sip_masvergi As Double = 0
    Public sip_opno As Long = 0
    Public sip_aciklama As String = ""
    Public sip_depono As Long = 0
    Public sip_OnaylayanKulNo As Integer = 0
    Public sip_vergisiz_fl As Long = 0
    Public sip_kapat_fl As Long = 0
    Public sip_cari_sormerk As String = ""
    Public sip_stok_sormerk As String = ""
    Public sip_doviz_cinsi As Byte = 0
    Public sip_doviz_kuru As Double = 0
    Public sip_alt_doviz_kuru As Double = 0
    Public sip_adresno As Long = 0
    Public sip_teslimturu As String = ""
    Public sip_cagrilabilir_fl As Long = 0
    Public sip_prosiprecDbId As Integer = 0
    Public sip_prosiprecrecI As Long = 0
    Public sip_iskonto1 As Byte = 0
    Public sip_iskonto2 As Byte = 0
    Public sip_iskonto3 As Byte = 0
    Public sip_iskonto4 As Byte = 0
    Public sip_iskonto5 As Byte = 0
    Public sip_iskonto6 As Byte = 0
    Public sip_masraf1 As Byte = 0
    Public sip_masraf2 As Byte = 0
    Public sip_masraf3 As Byte = 0
    Public sip_masraf4 As Byte = 0
    Public sip_isk1 As Long = 0
    Public sip_isk2 As Long = 0
    Public sip_isk3 As Long = 0
    Public sip_isk4 As Long = 0
    Public sip_isk5 As Long = 0
    Public sip_isk6 As Long = 0
    Public sip_mas1 As Long = 0
    Public sip_mas2 As Long = 0
    Public sip_mas3 As Long = 0
    Public sip_mas4 As Long = 0
    Public sip_aciklama2 As String = ""
    Public sip_Exp_Imp_Kodu As String = ""
    Public sip_kar_orani As Double = 0
    Public sip_durumu As Byte = 0
    Public sip_stalRecId_DBCno As Integer = 0
    Public sip_stalRecId_RECno As Long = 0
    Public sip_planlananmiktar As Double = 0
    Public sip_teklifRecId_DBCno As Integer = 0
    Public sip_teklifRecId_RECno As Long = 0
    Public sip_parti_kodu As String = ""
    Public sip_lot_no As Long = 0
    Public sip_projekodu As String = ""
    Public sip_fiyat_liste_no As Long = 0
    Public sip_Otv_Pntr As Byte = 0
    Public sip_Otv_Vergi As Double = 0
    Public sip_otvtutari As Double = 0
    Public sip_OtvVergisiz_Fl As Byte = 0
    ''' <summary>
    ''' Table name passed to the query builders and to the constructor's existence check; several
    ''' statements below write SIPARISLER literally instead, so both must change together.
    ''' </summary>
    Private pTABLENAME As String = "SIPARISLER"
    ''' <summary>
    ''' Download_All_FromServer appends its resume or date condition, starting with " AND", for
    ''' that call only and puts the filter back when it returns.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Sends this instance to the server inside the caller's transaction and returns True on
    ''' success. On a runtime error it closes what it opened, shows the error number and
    ''' description, and returns False. The local connection must be open even though only the
    ''' remote one is written.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean


        On Error GoTo L1
        Dim bActive As Boolean
        Dim sqlCmd As New SqlCommand
        Dim reader As SqlDataReader
        Dim sTEMP As String
        Dim bReturn As Boolean = False

        UploadToServer = bReturn
        ' Local veritabanı bağlantısına bakılıyor
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        ' Uzak veritabanı bağlantısı yapılıyor
        If dbConn.State <> ConnectionState.Open Then
            ' bActive records whether the caller already had the server connection open, so that
            ' on both exit paths only a connection opened here is closed again.
            bActive = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bActive = True
        End If

        sqlCmd.Connection = dbConn
        sqlCmd.Transaction = trans

        Dim bInsert As Boolean = True
        If (Me.sip_RECno = 0) Then
            bInsert = True
        Else
            bInsert = False
        End If

        If bInsert Then
            ' INSERT kaydı ise
            sTEMP = GenerateInsertQueryOnline(Me.pTABLENAME, "sip_", LoadFieldList())
            If sTEMP = String.Empty Then
                ' An empty generated statement is routed to the error handler, which returns False
                ' and shows the message box.
                GoTo L1
            End If

            With sqlCmd
                .CommandText = sTEMP
                .ExecuteNonQuery()

            End With

            ' Copies the identity just generated by the insert into sip_RECid_RECno on the same
            ' row, so the new row's sip_RECid_RECno equals its sip_RECno.
            sqlCmd.CommandText = "UPDATE SIPARISLER SET sip_RECid_RECno=sip_RECno WHERE sip_RECno=@@IDENTITY"
            sqlCmd.ExecuteNonQuery()

            ' Yeni yaratılan kayıt sunucudan bulunarak...
            sqlCmd.CommandText = "select @@IDENTITY as RECid"
            ' @@IDENTITY still holds the insert's value because the UPDATE above adds no row;
            ' storing it in sip_RECno makes a later call on this instance take the update branch.
            reader = sqlCmd.ExecuteReader()
            If reader.Read Then
                Me.sip_RECno = reader.Item("RECid")
            End If
            reader.Close()



        Else
            ' UPDATE kaydı ise
            sTEMP = GenerateUpdateQueryOnline(Me.pTABLENAME, "sip_", LoadFieldList())
            If sTEMP = String.Empty Then
                GoTo L1
            End If
            With sqlCmd
                ' The generated SET list is limited to this row by appending its number, e.g.
                ' sip_RECno 42 ends the statement with WHERE sip_RECno = 42.
                .CommandText = sTEMP & " WHERE sip_RECno = " & Me.sip_RECno
                .ExecuteNonQuery()
            End With
        End If

        If bActive = False Then
            Call StopDBConn()
        End If

        ' Returning here skips the L1 handler, so the success path shows no message.
        Return True

L1:
        UploadToServer = False
        If IsNothing(reader) = False Then reader.Close()
        If bActive = False Then
            Call StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Fills the local table from the server. With no flags it empties the local table and reloads
    ''' every row matching sFilter; bKaldigiYerdenDevanEt keeps local rows and fetches only higher
    ''' sip_RECno values; bOnlyModified fetches rows changed since the latest local sip_lastup_date
    ''' and inserts or updates each one. Returns True when the loop ends, even after cancellation,
    ''' and False without a message on a runtime error.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo L0

        Dim bActive As Boolean
        Dim sqlCmd As New SqlCommand, dbCmd As New SqlServerCe.SqlCeCommand
        Dim dbCmd2 As New SqlServerCe.SqlCeCommand
        Dim dbCmd3 As New SqlServerCe.SqlCeCommand
        Dim reader As SqlDataReader
        Dim readerCE As SqlServerCe.SqlCeDataReader
        Dim readerCE_ As SqlServerCe.SqlCeDataReader
        Dim bReturn As Boolean = False
        Dim fl As New clsFieldList
        Dim dbRec As clsSIPARISLER
        ' Saved so the conditions appended below last only for this call; both exit paths restore
        ' it.
        Dim sOrjFiltre As String = sFilter

        Download_All_FromServer = bReturn

        ' Uzak veritabanı bağlantısı yapılıyor
        If dbConn.State <> ConnectionState.Open Then
            bActive = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bActive = True
        End If

        If bOnlyModified = False Then
            ' Tabloda bulunan kayıtlar siliniyor.
            dbCmd2.Connection = dbConnCE
            If bKaldigiYerdenDevanEt = False Then
                dbCmd2.CommandText = "DELETE FROM SIPARISLER"
                dbCmd2.ExecuteNonQuery()
            Else
                dbCmd2.CommandText = "SELECT MAX(sip_RECno) as MAX_RECno FROM SIPARISLER WHERE 1=1 "
                readerCE_ = dbCmd2.ExecuteReader()
                If readerCE_.Read Then
                    ' An empty local table gives NULL, turned into 0, so resuming then fetches
                    ' every row; with a local maximum of 1500 the server query gains " AND
                    ' sip_RECno > 1500".
                    Me.sFilter &= " AND sip_RECno > " & modUtility.IfDBNull(readerCE_.Item("MAX_RECno"), 0)
                End If
                readerCE_.Close()
                readerCE_.Dispose()
            End If
            dbCmd2.Dispose()
        Else
            dbCmd3.Connection = dbConnCE
            ' Unlike the resume query, this local maximum is taken under the caller's sFilter.
            dbCmd3.CommandText = "SELECT MAX(sip_lastup_date) as MAX_EditDate FROM SIPARISLER WHERE 1=1 " & Me.sFilter
            readerCE_ = dbCmd3.ExecuteReader
            If readerCE_.Read Then
                If Not IsDBNull(readerCE_.Item("MAX_EditDate")) Then
                    ' Using >= rather than > fetches again the rows stamped at the latest local
                    ' time, which the loop updates instead of inserting twice; when the local
                    ' table is empty, no date condition is added.
                    Me.sFilter &= " AND sip_lastup_date>=" & SQLDateTime(readerCE_.Item("MAX_EditDate")) & " "
                End If
            End If
            readerCE_.Close()
            readerCE_.Dispose()
            dbCmd3.Dispose()
        End If

        ' Sunucudaki kayıt sayısı bulunuyor
        sqlCmd.Connection = dbConn
        ' WITH (NOLOCK) counts without waiting on server locks; the total goes into the shared
        ' glb_ProsesMaxRecord, while glb_ProsesActiveRecord is reset and then advanced once per
        ' row read.
        sqlCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM SIPARISLER WITH (NOLOCK) WHERE 1=1 " & Me.sFilter
        reader = sqlCmd.ExecuteReader

        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If reader.Read Then
            glb_ProsesMaxRecord = modUtility.IfDBNull(reader.Item("ToplamKayit"), 0)
        End If
        reader.Close()

        fl = Me.LoadFieldList()

        ' Bağlı oldugu firmadaki kayıtlar yeni tabloya aktarılıyor...
        sqlCmd.CommandText = GenerateSelectQuery(Me.pTABLENAME, fl) & " WHERE 1 = 1 " & Me.sFilter
        ' Modified rows come oldest change first, and full or resumed loads in sip_RECno order, so
        ' after a cancel the next resume's MAX(sip_RECno) still marks where reading stopped.
        If bOnlyModified = True Then
            sqlCmd.CommandText &= "  ORDER BY sip_lastup_date,sip_RECno "
        Else
            sqlCmd.CommandText &= " ORDER BY sip_RECno "
        End If
        reader = sqlCmd.ExecuteReader
        Do While reader.Read
            glb_ProsesActiveRecord += 1
            ' Passing True skips the constructor's table check, avoiding one schema query per
            ' downloaded row.
            dbRec = New clsSIPARISLER(True)
            Call LoadFrom_SQLDataReader(reader, dbRec)
            ' Rows are inserted directly when nothing narrows the query, or when resuming, since
            ' rows above the local maximum cannot already exist locally. Otherwise each row is
            ' looked up by sip_RECno and then inserted or updated; after the DELETE of a plain
            ' load with a non-empty sFilter, that lookup always misses.
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                ' Lokal veritabanına ekleniyor...
                dbRec.Insert_Local()
            Else
                Dim bInsert As Boolean = True
                dbCmd = New SqlServerCe.SqlCeCommand
                dbCmd.Connection = dbConnCE
                dbCmd.CommandText = "SELECT sip_RECno FROM SIPARISLER WHERE sip_RECno=" & dbRec.sip_RECno
                readerCE = dbCmd.ExecuteReader
                If readerCE.Read Then
                    bInsert = False
                End If
                readerCE.Close()
                readerCE.Dispose()
                dbCmd.Dispose()
                If bInsert Then
                    ' Lokal veritabanına ekleniyor...
                    dbRec.Insert_Local()
                Else
                    ' Lokal veritabanında Update ediliyor.
                    dbRec.Update_Local()
                End If
            End If
            ' DoEvents lets pending UI events run, which is how glb_ProsesCanceled can become True
            ' mid-loop; cancelling stops reading but keeps the rows already written and still
            ' returns True.
            Application.DoEvents()
            If glb_ProsesCanceled Then
                Exit Do
            End If
        Loop
        reader.Close()

        Download_All_FromServer = True

        If bActive = False Then
            Call StopDBConn()
        End If

        sFilter = sOrjFiltre
        Exit Function
' On the error path the return value stays False from the start, the filter is restored, and any
' reader that was set is closed.
L0:
        sFilter = sOrjFiltre
        If IsNothing(reader) = False Then reader.Close()
        If IsNothing(readerCE_) = False Then readerCE_.Close()
        If IsNothing(readerCE) = False Then readerCE.Close()
        If bActive = False Then
            Call StopDBConn()
        End If
    End Function


    ''' <summary>
    ''' Drops the local SIPARISLER table only if INFORMATION_SCHEMA lists it, so a missing table or
    ''' a closed local connection makes this do nothing.
    ''' </summary>
    Public Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbCmd As New SqlServerCe.SqlCeCommand
        Dim readerCE_ As SqlServerCe.SqlCeDataReader = Nothing
        Dim bExists As Boolean = False
        dbCmd.Connection = dbConnCE
        dbCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='SIPARISLER'"
        readerCE_ = dbCmd.ExecuteReader
        If readerCE_.Read Then
            bExists = True
        End If
        readerCE_.Close()
        readerCE_.Dispose()
        dbCmd.Dispose()

        If bExists = True Then
            dbCmd = New SqlServerCe.SqlCeCommand
            dbCmd.Connection = dbConnCE
            dbCmd.CommandText = "DROP TABLE SIPARISLER"
            dbCmd.ExecuteNonQuery()
            dbCmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' With bNoControl True the object is just an empty record. Otherwise, when the local
    ''' connection is open, it checks for the local table, runs DownloadSysObjects if asked, and
    ''' only then creates the table if it was missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        'Constructor
        ' Yerel veritabanında SIPARISLER tablosunu kontrol ediyor...

        If bNoControl = True Then Exit Sub

        Dim readerCE_ As SqlServerCe.SqlCeDataReader = Nothing

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbCmd As New SqlServerCe.SqlCeCommand
        Dim bExists As Boolean = False
        dbCmd.Connection = dbConnCE
        dbCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
        readerCE_ = dbCmd.ExecuteReader
        If readerCE_.Read Then
            bExists = True
        End If
        readerCE_.Close()
        readerCE_.Dispose()
        dbCmd.Dispose()

        If bDownloadSysObjects = True Then Me.DownloadSysObjects()
        If bExists = False Then Me.CreateTable_Local()

    End Sub
End Class
