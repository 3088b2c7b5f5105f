' Keeps one STOKLAR stock row in public fields and moves it between a remote SQL Server database
' (dbConn) and a local SQL Server CE copy (dbConnCE). Select_Online refills this instance from the
' server by sto_RECno. UploadToServer inserts or updates the server row inside the caller's
' transaction. Download_All_FromServer copies server rows into the local table in full-reload,
' resume or modified-only mode. Each server method opens dbConn only if it was closed and closes
' it only in that case, so a caller's open connection stays open; the constructor and DropTable
' check INFORMATION_SCHEMA before creating or dropping the local table.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class clsSTOKLAR
    Implements IDisposable
    ''' <summary>
    ''' Server identity key. A value of 0 makes UploadToServer insert a new row; any other value
    ''' makes it update the row with this key.
    ''' </summary>
    Public sto_RECno As Int64 = 0
    Public sto_RECid_DBCno As Integer = 0
    ''' <summary>
    ''' After an insert, UploadToServer sets this column on the server to the new sto_RECno, but the
    ''' value held in this field is not changed by that step.
    ''' </summary>
    Public sto_RECid_RECno As Int64 = 0
    Public sto_SpecRECno As Int64 = 0
    Public sto_iptal As Int64 = 0
    Public sto_fileid As Integer = 0
    Public sto_hidden As Int64 = 0
    Public sto_kilitli As Int64 = 0
    Public sto_degisti As Int64 = 0
    Public sto_checksum As Int64 = 0
    Public sto_create_user As Integer = 0
    Public sto_create_date As Date = DateSerial(1900, 1, 1)
    Public sto_lastup_user As Integer = 0
    Public sto_lastup_date As Date = DateSerial(1900, 1, 1)
    Public sto_special1 As String = ""
    Public sto_special2 As String = ""
    Public sto_special3 As String = ""
    Public sto_kod As String = ""
    Public sto_isim As String = ""
    Public sto_kisa_ismi As String = ""
    Public sto_yabanci_isim As String = ""
    Public sto_sat_cari_kod As String = ""
    Public sto_cins As Byte = 0
    Public sto_doviz_cinsi As Byte = 0
    Public sto_detay_takip As Byte = 0
    Public sto_birim1_ad As String = ""
    Public sto_birim1_katsayi As Double = 0
    Public sto_birim1_agirlik As Double = 0
    Public sto_birim1_en As Integer = 0
    Public sto_birim1_boy As Integer = 0
    Public sto_birim1_yukseklik As Integer = 0
    Public sto_birim1_dara As Double = 0
    Public sto_birim2_ad As String = ""
    Public sto_birim2_katsayi As Double = 0
    Public sto_birim2_agirlik As Double = 0
    Public sto_birim2_en As Integer = 0
    Public sto_birim2_boy As Integer = 0
    Public sto_birim2_yukseklik As Integer = 0
    Public sto_birim2_dara As Double = 0
    Public sto_birim3_ad As String = ""
    Public sto_birim3_katsayi As Double = 0
    Public sto_birim3_agirlik As Double = 0
    Public sto_birim3_en As Integer = 0
    Public sto_birim3_boy As Integer = 0
    Public sto_birim3_yukseklik As Integer = 0
    Public sto_birim3_dara As Double = 0
    Public sto_birim4_ad As String = ""
    Public sto_birim4_katsayi As Double = 0
    Public sto_birim4_agirlik As Double = 0
    Public sto_birim4_en As Integer = 0
    Public sto_birim4_boy As Integer = 0
    Public sto_birim4_yukseklik As Integer = 0
    Public sto_birim4_dara As Double = 0
    Public sto_muh_kod As String = ""
    Public sto_muh_Iade_kod As String = ""
    Public sto_muh_sat_muh_kod As String = ""
    Public sto_muh_satIadmuhkod As String = ""
    Public sto_muh_sat_isk_kod As String = ""
    Public sto_muh_aIiskmuhkod As String = ""
    Public sto_muh_satmalmuhkod As String = ""
    Public sto_yurtdisi_satmuhk As String = ""
    Public sto_ilavemasmuhkod As String = ""
    Public sto_yatirimtesmuhkod As String = ""
    Public sto_depsatmuhkod As String = ""
    Public sto_depsatmalmuhkod As String = ""
    Public sto_bagortsatmuhkod As String = ""
    Public sto_satfiyfarkmuhkod As String = ""
    Public sto_karorani As Double = 0
    Public sto_min_stok As Double = 0
    Public sto_siparis_stok As Double = 0
    Public sto_max_stok As Double = 0
    Public sto_ver_sip_birim As Byte = 0
    Public sto_al_sip_birim As Byte = 0
    Public sto_siparis_sure As Integer = 0
    Public sto_perakende_vergi As Byte = 0
    Public sto_toptan_vergi As Byte = 0
    Public sto_yer_kod As String = ""
    Public sto_alternatif1 As String = ""
    Public sto_alternatif2 As String = ""
    Public sto_alternatif3 As String = ""
    Public sto_alternatif4 As String = ""
    Public sto_alternatif5 As String = ""
    Public sto_elk_etk_tipi As Byte = 0
    Public sto_raf_etiketli As Byte = 0
    Public sto_etiket_bas As Byte = 0
    Public sto_satis_dursun As Byte = 0
    Public sto_siparis_dursun As Byte = 0
    Public sto_malkabul_dursun As Byte = 0
    Public sto_malkabul_gun1 As Int64 = 0
    Public sto_malkabul_gun2 As Int64 = 0
    Public sto_malkabul_gun3 As Int64 = 0
    Public sto_malkabul_gun4 As Int64 = 0
    Public sto_malkabul_gun5 As Int64 = 0
    Public sto_malkabul_gun6 As Int64 = 0
    Public sto_malkabul_gun7 As Int64 = 0
    Public sto_siparis_gun1 As Int64 = 0
    Public sto_siparis_gun2 As Int64 = 0
    Public sto_siparis_gun3 As Int64 = 0
    Public sto_siparis_gun4 As Int64 = 0
    Public sto_siparis_gun5 As Int64 = 0
    Public sto_siparis_gun6 As Int64 = 0
    Public sto_siparis_gun7 As Int64 = 0
    Public sto_iskon_yapilamaz As Int64 = 0
    Public sto_tasfiyede As Int64 = 0
    Public sto_alt_grup_no As Integer = 0
    Public sto_kategori_kodu As String = ""
    Public sto_urun_sorkod As String = ""
    Public sto_altgrup_kod As String = ""
    Public sto_anagrup_kod As String = ""
    Public sto_uretici_kodu As String = ""
    Public sto_sektor_kodu As String = ""
    Public sto_reyon_kodu As String = ""
    Public sto_muhgrup_kodu As String = ""
    Public sto_ambalaj_kodu As String = ""
    Public sto_marka_kodu As String = ""
    Public sto_beden_kodu As String = ""
    Public sto_renk_kodu As String = ""
    Public sto_model_kodu As String = ""
    Public sto_sezon_kodu As String = ""
    Public sto_hammadde_kodu As String = ""
    Public sto_kalkon_kodu As String = ""
    Public sto_paket_kodu As String = ""
    Public sto_mkod_artik As String = ""
    Public sto_kasa_tarti_fl As Int64 = 0
    Public sto_bedenli_takip As Int64 = 0
    Public sto_renkDetayli As Int64 = 0
    Public sto_miktarondalikli_fl As Int64 = 0
    Public sto_pasif_fl As Int64 = 0
    Public sto_eksiyedusebilir_fl As Int64 = 0
    Public sto_GtipNo As String = ""
    Public sto_puan As Double = 0
    Public sto_komisyon_orani As Double = 0
    Public sto_otvuygulama As Byte = 0
    Public sto_otvtutar As Double = 0
    Public sto_otvliste As Byte = 0
    Public sto_otvbirimi As Byte = 0
    Public sto_prim_orani As Double = 0
    Public sto_garanti_sure As Integer = 0
    Public sto_iplik_Ne_no As Double = 0
    Public sto_standartmaliyet As Double = 0
    Public sto_kanban_kasa_miktari As Double = 0
    Public sto_oivuygulama As Byte = 0
    Public sto_zraporu_stoku_fl As Int64 = 0
    Public sto_maxiskonto_orani As Double = 0
    ''' <summary>
    ''' Used by the generated queries and the table check in the constructor, but several SQL
    ''' strings below hard-code STOKLAR, so changing this value alone does not retarget every
    ''' statement.
    ''' </summary>
    Private pTABLENAME As String = "STOKLAR"

    ''' <summary>
    ''' SQL fragment pasted as text after "WHERE 1=1", so it must start with an AND condition.
    ''' Download_All_FromServer appends to it and never clears it, so its conditions pile up across
    ''' calls on the same instance.
    ''' </summary>
    Public sFilter As String = ""
    
    ''' <summary>
    ''' Reads the server row whose key equals sto_RECno into this instance. Returns True even when
    ''' no row matches, and the fields are then left as they were. Returns False if the server
    ''' cannot be reached or any error occurs.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim command As New SqlClient.SqlCommand
        Dim pReader As SqlClient.SqlDataReader
        Dim bReady As Boolean = False

        Dim poList As New clsFieldList
        Dim bwasconnected As Boolean

        ' Remembers whether the connection was already open, so only a connection opened here is
        ' closed again on exit.
        If Not dbConn.State = ConnectionState.Open Then
            bwasconnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReady
            End If
        Else
            bwasconnected = True
        End If

        poList = LoadFieldList()
        With command
            ' The query filters on the current sto_RECno, so the caller must set that field before
            ' calling.
            .CommandText = GenerateSelectQuery(pTABLENAME, poList) + "WHERE sto_RECno = " + CStr(sto_RECno)
            .Connection = dbConn
            pReader = .ExecuteReader()
        End With

        ' Each row read overwrites the fields of Me, so if several rows came back the last one
        ' would win.
        While pReader.Read()
            LoadFrom_SQLDataReader(pReader, Me)
        End While

        pReader.Close()
        command.Dispose()

        bReady = True
        If Not bwasconnected Then StopDBConn()

        Return bReady
' Reached only through On Error, because the success path returns above. It closes the reader and
' any connection opened here, then returns False.
L0:     If Not IsNothing(pReader) Then pReader.Close()
        If Not bwasconnected Then StopDBConn()

        Return bReady
    End Function


    ''' <summary>
    ''' Writes this instance to the server inside the caller's transaction, choosing insert or
    ''' update from sto_RECno. Commit or rollback is left to the caller.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo L1
        Dim command As SqlClient.SqlCommand
        Dim bwasconnected As Boolean
        Dim SQLstr As String
        Dim bReady As Boolean = False
        Dim pReader As SqlClient.SqlDataReader
        Dim bInsert As Boolean
        command = New SqlClient.SqlCommand
        ' The local CE connection must be open even though only the server is written here;
        ' without it the call returns False at once.
        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bReady
        End If
        If Not dbConn.State = ConnectionState.Open Then
            bwasconnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReady
            End If
        Else
            bwasconnected = True
        End If

        command.Connection = dbConn
        ' The transaction must belong to dbConn, since every command below runs on that
        ' connection.
        command.Transaction = trans
        bInsert = True
        If Me.sto_RECno = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If

        If bInsert Then

            SQLstr = GenerateInsertQueryOnline(pTABLENAME, "sto_", LoadFieldList)
            ' An empty generated statement jumps to the error handler, so the user sees the
            ' message box and the call returns False.
            If SQLstr = String.Empty Then
                GoTo L1
            End If
            With command
                .CommandText = SQLstr
                .ExecuteNonQuery()
            End With
            ' @@IDENTITY holds the key produced by the insert just above on this connection. This
            ' step copies it into sto_RECid_RECno so the new row refers to itself.
            command.CommandText = "UPDATE STOKLAR SET sto_RECid_RECno=sto_RECno WHERE sto_RECno=@@IDENTITY"
            command.ExecuteNonQuery()
            ' Reads the new key back into sto_RECno, so a second UploadToServer on this object
            ' updates the row instead of inserting it again.
            command.CommandText = "select @@IDENTITY as RECid"
            pReader = command.ExecuteReader()
            If pReader.Read() Then
                Me.sto_RECno = pReader("RECid")
            End If
            pReader.Close()


        Else

            SQLstr = GenerateUpdateQueryOnline(pTABLENAME, "sto_", LoadFieldList)
            If SQLstr = String.Empty Then
                GoTo L1
            End If
            With command
                ' Update path: the generated SET list is limited to the row with the current key.
                .CommandText = SQLstr + " WHERE sto_RECno = " + CStr(sto_RECno)
                .ExecuteNonQuery()
            End With

        End If

        
        If Not bwasconnected Then StopDBConn()
        Return True
' Error handler: shows the error number and text, closes the reader and any connection opened
' here, and returns False.
L1:     bReady = False
        MsgBox("Hata:" + CStr(Err.Number) + "-" + Err.Description)
        If Not IsNothing(pReader) Then pReader.Close()
        If Not bwasconnected Then StopDBConn()
        Return bReady
    End Function

    ''' <summary>
    ''' Fills the local STOKLAR table from the server. With neither flag set, all local rows are
    ''' deleted and everything is copied. With bKaldigiYerdenDevanEt only rows above the local
    ''' maximum key are added. With bOnlyModified rows changed since the newest local edit date are
    ''' inserted or updated. Progress is reported through glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0
        Dim bwasconnected As Boolean
        Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim cmdCE As SqlCeCommand = New SqlCeCommand
        Dim cmdCEt As SqlCeCommand = New SqlCeCommand
        Dim rdrCE, rdrCEt As SqlCeDataReader
        Dim poList As New clsFieldList
        Dim bReady As Boolean = False
        Dim rdr As SqlClient.SqlDataReader
        Dim bvarmi As Boolean
        Dim objx As clsSTOKLAR

        If Not dbConn.State = ConnectionState.Open Then
            bwasconnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bReady
            End If
        Else
            bwasconnected = True
        End If

        If Not bOnlyModified Then
            cmdCE.Connection = dbConnCE
            If Not bKaldigiYerdenDevanEt Then
                ' Full reload: the local table is emptied first, so the rows downloaded below can
                ' be inserted without checking for duplicates.
                cmdCE.CommandText = "DELETE FROM STOKLAR"
                cmdCE.ExecuteNonQuery()
            Else
                cmdCE.CommandText = "SELECT MAX(sto_RECno) as MAX_RECno FROM STOKLAR WHERE 1=1 "
                rdrCE = cmdCE.ExecuteReader
                If rdrCE.Read Then
                    ' Resume: if the local maximum key is 120, this appends "AND sto_RECno > 120".
                    ' An empty local table gives NULL, which IfDBNull turns into 0, so every row
                    ' is downloaded.
                    sFilter = sFilter & "AND sto_RECno > " & IfDBNull(rdrCE.Item("MAX_RECno"), 0)
                End If
                rdrCE.Close()
                rdrCE.Dispose()
            End If
            cmdCE.Dispose()
        Else
            cmdCEt.Connection = dbConnCE
            ' Modified-only: the newest local sto_lastup_date, limited by the current sFilter,
            ' becomes the lower bound. Because the test is >=, rows stamped with exactly that time
            ' are fetched again and updated. An empty local table adds no bound.
            cmdCEt.CommandText = "SELECT MAX(sto_lastup_date) as MAX_EditDate FROM STOKLAR WHERE 1=1 " & sFilter
            rdrCEt = cmdCEt.ExecuteReader
            If rdrCEt.Read Then
                If Not IsDBNull(rdrCEt.Item("MAX_EditDate")) Then
                    sFilter = sFilter & " AND sto_lastup_date>=" & SQLDateTime(rdrCEt.Item("MAX_EditDate")) & " "
                End If
            End If
            rdrCEt.Close()
            rdrCEt.Dispose()
            cmdCEt.Dispose()
        End If

        cmd.Connection = dbConn
        ' The row count uses the same filter as the main query, so glb_ProsesMaxRecord matches the
        ' number of rows the loop can read. NOLOCK means the count may include uncommitted rows.
        cmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM STOKLAR WITH (NOLOCK) WHERE 1=1 " & sFilter
        rdr = cmd.ExecuteReader()
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If rdr.Read Then
            glb_ProsesMaxRecord = IfDBNull(rdr.Item("ToplamKayit"), 0)
        End If
        rdr.Close()

        poList = LoadFieldList()


        With cmd
            .CommandText = GenerateSelectQuery(pTABLENAME, poList) + " WHERE 1 = 1 " & sFilter
            ' Modified-only mode sorts by edit time and then by key, while the other modes sort by
            ' key alone, which is the order the resume mode's MAX(sto_RECno) relies on.
            If bOnlyModified Then
                .CommandText = .CommandText + "  ORDER BY sto_lastup_date,sto_RECno "
            Else
                .CommandText = .CommandText + " ORDER BY sto_RECno "
            End If
            rdr = cmd.ExecuteReader()
        End With

        While rdr.Read()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            ' The True argument skips the constructor's local table check for each downloaded row.
            objx = New clsSTOKLAR(True)

            LoadFrom_SQLDataReader(rdr, objx)

            ' Rows are inserted without a lookup when there is no filter at all or in resume mode,
            ' where every key is above the local maximum.
            If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                objx.Insert_Local()
            Else

                ' Here bvarmi stays True only when the key is absent locally. It then selects
                ' Insert_Local, and a found key selects Update_Local.
                bvarmi = True
                cmdCE = New SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_RECno=" & CStr(objx.sto_RECno)
                rdrCE = cmdCE.ExecuteReader()
                If rdrCE.Read Then
                    bvarmi = False
                End If
                rdrCE.Close()
                rdrCE.Dispose()
                cmdCE.Dispose()

                If bvarmi Then
                    objx.Insert_Local()
                Else
                    objx.Update_Local()
                End If


            End If

            ' DoEvents keeps the UI responsive and lets it set glb_ProsesCanceled. A cancel ends
            ' the loop early, yet the method still returns True.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled Then Exit While
        End While
        rdr.Close()
        bReady = True

        If Not bwasconnected Then StopDBConn()
        Return bReady
' Error path: closes whichever readers were opened and any connection opened here, then returns
' False.
L0:     If Not IsNothing(rdr) Then rdr.Close()
        If Not IsNothing(rdrCE) Then rdrCE.Close()
        If Not IsNothing(rdrCEt) Then rdrCEt.Close()
        If Not bwasconnected Then StopDBConn()
        Return bReady
    End Function

    ''' <summary>
    ''' Drops the local STOKLAR table if it exists. Does nothing when the local connection is
    ''' closed.
    ''' </summary>
    Public Sub DropTable()
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bvarmi As Boolean
        Dim rdr As SqlServerCe.SqlCeDataReader

        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If

        bvarmi = False
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOKLAR'"
        rdr = cmd.ExecuteReader()
        If rdr.Read() Then
            bvarmi = True
        End If
        rdr.Close()
        rdr.Dispose()
        cmd.Dispose()


        If bvarmi Then
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "DROP TABLE STOKLAR"
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Unless bNoControl is set, checks the open local database for the table, optionally runs
    ''' DownloadSysObjects, and creates the table when it is missing. With the local connection
    ''' closed, nothing is checked or created.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl Then Exit Sub ' Nesne kullanılmadan yaratılıyorsa Collection Hatası almamak için kontrol yapmıyoruz
        If Not dbConnCE.State = ConnectionState.Open Then Exit Sub
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bvarmi As Boolean
        Dim rdr As SqlServerCe.SqlCeDataReader

        bvarmi = False
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" + pTABLENAME + "'"
        rdr = cmd.ExecuteReader()
        If rdr.Read() Then
            bvarmi = True
        End If
        rdr.Close()
        rdr.Dispose()
        cmd.Dispose()

        ' DownloadSysObjects runs before the local table is created, whatever the table check
        ' found.
        If bDownloadSysObjects Then
            DownloadSysObjects()
        End If

        If Not bvarmi Then
            CreateTable_Local()
        End If

    End Sub
End Class
