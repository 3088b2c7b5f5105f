' Synchronizes SATIS_SARTLARI rows between the remote SQL Server connection dbConn and the local
' SQL Server CE connection dbConnCE. UploadToServer pushes the current object's fields to the
' server. Download_All_FromServer pulls server rows into the local table in one of three modes:
' full refresh, resume after the highest local sat_RECno, or only rows edited since the newest
' local sat_lastup_date. Both methods open the remote connection when it is closed and close it
' again only in that case. The constructor resets the record fields and can make sure the local
' table exists, while DropTable removes that table.
Imports System.Data.SqlClient
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe

Partial Public Class clsSATIS_SARTLARI
    Implements IDisposable

    ''' <summary>
    ''' Returns True on success. When the local connection is closed or the remote connection cannot
    ''' be opened, it shows a message and returns the default False. Commands run inside the
    ''' caller's transaction trans, so committing or rolling back is left to the caller.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo Hata_Handler

        ' Records whether the remote connection was already open. The connection is closed at the
        ' end only when this method opened it, which leaves a caller's open connection and its
        ' transaction usable.
        Dim bDBBaglantisiAcikti As Boolean = True
        Dim bIsNew As Boolean
        Dim cmd As SqlCommand
        Dim dataRead As SqlDataReader
        Dim INSERT_Query As String

        cmd = New SqlCommand

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bDBBaglantisiAcikti = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bDBBaglantisiAcikti = True
        End If

        cmd.Connection = dbConn
        cmd.Transaction = trans

        bIsNew = True
        ' A sat_RECno of 0 means the row has never reached the server, so it is inserted. Any
        ' other value updates the server row that has that sat_RECno.
        If sat_RECno = 0 Then
            bIsNew = True
        Else
            bIsNew = False
        End If

        If bIsNew Then
            INSERT_Query = GenerateInsertQueryOnline(pTABLENAME, "sat_", LoadFieldList())
            If INSERT_Query = String.Empty Then GoTo Hata_Handler
            With cmd
                .CommandText = INSERT_Query
                .ExecuteNonQuery()
            End With

            ' After the INSERT, @@IDENTITY holds the identity value just generated in this
            ' session. This statement copies that sat_RECno into sat_RECid_RECno on the new row.
            cmd.CommandText = "UPDATE SATIS_SARTLARI SET sat_RECid_RECno=sat_RECno WHERE sat_RECno=@@IDENTITY"
            cmd.ExecuteNonQuery()

            ' Reads the new identity back into sat_RECno so that later uploads take the UPDATE
            ' path. For example, if the server assigns 1042, the next call runs an UPDATE ending
            ' in WHERE sat_RECno = 1042.
            cmd.CommandText = "select @@IDENTITY as RECid"
            dataRead = cmd.ExecuteReader
            If dataRead.Read = True Then
                sat_RECno = CLng(dataRead("RECid"))
            End If
            dataRead.Close()
        Else
            INSERT_Query = GenerateUpdateQueryOnline(pTABLENAME, "sat_", LoadFieldList())
            If INSERT_Query = String.Empty Then GoTo Hata_Handler
            With cmd
                .CommandText = INSERT_Query & " WHERE sat_RECno = " & sat_RECno
                .ExecuteNonQuery()
            End With
        End If

        If bDBBaglantisiAcikti = False Then StopDBConn()

        Return True

' Reached on runtime errors and on an empty generated query. It returns False, shows the error
' number and description, closes the reader if one was created, and closes the remote connection
' if this method opened it.
Hata_Handler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(dataRead) Then dataRead.Close()
        If bDBBaglantisiAcikti = False Then StopDBConn()

    End Function

    ''' <summary>
    ''' With both flags False, it clears the local table and copies every row matching sFilter.
    ''' bKaldigiYerdenDevanEt alone appends only rows beyond the local maximum sat_RECno.
    ''' bOnlyModified fetches rows changed since the newest local edit date and inserts or updates
    ''' them.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo Hata_Handler

        Dim bDBBaglantisiAcikti As Boolean = True
        ' sFilter is extended with mode-specific conditions below. It is restored from this copy
        ' on both the success path and the error path, so the object's filter is unchanged
        ' afterwards.
        Dim sOrjFiltre As String = sFilter
        Dim bIsNew As Boolean
        Dim objFieldList As clsFieldList
        Dim cmd As New SqlCommand
        Dim cmdCE_EditDate As SqlCeCommand
        Dim cmdCE As New SqlCeCommand
        cmdCE_EditDate = New SqlCeCommand
        objFieldList = New clsFieldList
        Dim obj As clsSATIS_SARTLARI

        If dbConn.State <> ConnectionState.Open Then
            bDBBaglantisiAcikti = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bDBBaglantisiAcikti = True
        End If

        Dim dataRead As SqlDataReader
        Dim dataReadCE_EditDate As SqlCeDataReader
        Dim dataReadCE As SqlCeDataReader

        If bOnlyModified = False Then
            cmdCE.Connection = dbConnCE
            If bKaldigiYerdenDevanEt = False Then
                cmdCE.CommandText = "DELETE FROM SATIS_SARTLARI"
                cmdCE.ExecuteNonQuery()
            Else
                ' Resume mode appends " AND sat_RECno > n". If the local maximum is 500, only
                ' server rows above 500 are fetched. An empty local table gives a NULL maximum,
                ' which becomes 0, so every row is fetched.
                cmdCE.CommandText = "SELECT MAX(sat_RECno) as MAX_RECno FROM SATIS_SARTLARI WHERE 1=1 "
                dataReadCE = cmdCE.ExecuteReader
                If dataReadCE.Read = True Then
                    sFilter = sFilter & " AND sat_RECno > " & IfDBNull(dataReadCE("MAX_RECno"), 0)
                End If
                dataReadCE.Close()
                dataReadCE.Dispose()
            End If
            cmdCE.Dispose()
        Else
            cmdCE_EditDate.Connection = dbConnCE
            ' Uses >= rather than >, so rows that share the newest local timestamp are fetched
            ' again and updated instead of being missed. If the local table is empty, the filter
            ' stays unchanged and every matching row is downloaded.
            cmdCE_EditDate.CommandText = "SELECT MAX(sat_lastup_date) as MAX_EditDate FROM SATIS_SARTLARI WHERE 1=1 " & sFilter
            dataReadCE_EditDate = cmdCE_EditDate.ExecuteReader
            If dataReadCE_EditDate.Read = True Then
                If Not IsDBNull(dataReadCE_EditDate("MAX_EditDate")) Then
                    sFilter = sFilter & " AND sat_lastup_date>=" & SQLDateTime(CDate(dataReadCE_EditDate("MAX_EditDate"))) & " "
                End If
            End If
            dataReadCE_EditDate.Close()
            dataReadCE_EditDate.Dispose()
            cmdCE_EditDate.Dispose()
        End If

        cmd.Connection = dbConn
        ' The count sets glb_ProsesMaxRecord, and glb_ProsesActiveRecord is incremented once per
        ' row read, giving a progress total and position. NOLOCK lets the count and the read avoid
        ' waiting on locks held by other sessions.
        cmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM SATIS_SARTLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
        dataRead = cmd.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dataRead.Read = True Then
            glb_ProsesMaxRecord = CInt(IfDBNull(dataRead("ToplamKayit"), 0))
        End If
        dataRead.Close()

        objFieldList = LoadFieldList()
        cmd.CommandText = GenerateSelectQuery(pTABLENAME, objFieldList) & " WHERE 1 = 1 " & sFilter
        If bOnlyModified Then
            cmd.CommandText &= "  ORDER BY sat_lastup_date,sat_RECno "
        Else
            cmd.CommandText &= " ORDER BY sat_RECno "
        End If

        dataRead = cmd.ExecuteReader
        Do While dataRead.Read
            glb_ProsesActiveRecord += 1
            obj = New clsSATIS_SARTLARI(True, False)
            LoadFrom_SQLDataReader(dataRead, obj)

            ' And binds tighter than Or, so a row is inserted without checking when sFilter is
            ' empty or when resuming outside modified mode. In both cases the row cannot already
            ' exist locally: the table was cleared or was empty, or the row lies above the local
            ' maximum sat_RECno.
            If sFilter = "" Or bKaldigiYerdenDevanEt And Not bOnlyModified Then
                obj.Insert_Local()
            Else
                bIsNew = True
                cmdCE = New SqlCeCommand
                cmdCE.Connection = dbConnCE
                ' For each remaining row, one local lookup decides between Insert_Local and
                ' Update_Local. This is what makes modified mode and filtered full downloads safe
                ' to repeat.
                cmdCE.CommandText = "SELECT sat_RECno FROM SATIS_SARTLARI WHERE sat_RECno=" & obj.sat_RECno
                dataReadCE = cmdCE.ExecuteReader
                If dataReadCE.Read = True Then
                    bIsNew = False
                End If
                dataReadCE.Close()
                dataReadCE.Dispose()
                cmdCE.Dispose()

                If bIsNew Then
                    obj.Insert_Local()
                Else
                    obj.Update_Local()
                End If
            End If

            ' Lets the UI process events during a long download, which is how glb_ProsesCanceled
            ' can become True. A cancelled download still returns True with the rows copied so
            ' far.
            Application.DoEvents()
            If glb_ProsesCanceled Then Exit Do
        Loop
        dataRead.Close()

        Download_All_FromServer = True

        If bDBBaglantisiAcikti = False Then StopDBConn()

        sFilter = sOrjFiltre
        Exit Function

Hata_Handler:

        ' Failures return False without a message. The readers are closed here, and the remote
        ' connection if this method opened it.
        sFilter = sOrjFiltre
        If Not IsNothing(dataRead) Then dataRead.Close()
        If Not IsNothing(dataReadCE) Then dataReadCE.Close()
        If Not IsNothing(dataReadCE_EditDate) Then dataReadCE_EditDate.Close()
        If bDBBaglantisiAcikti = False Then StopDBConn()

    End Function

    ''' <summary>
    ''' Does nothing while the local connection is closed. It checks INFORMATION_SCHEMA.TABLES
    ''' first, so DROP TABLE runs only when the table exists and never fails on a missing table.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmd As New SqlCeCommand
        Dim dataReader As SqlCeDataReader
        Dim bFlag As Boolean

        bFlag = False

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & "SATIS_SARTLARI" & "'"

        dataReader = cmd.ExecuteReader
        If dataReader.Read = True Then
            bFlag = True
        End If
        dataReader.Close()
        dataReader.Dispose()

        cmd.Dispose()
        If bFlag = True Then
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "DROP TABLE SATIS_SARTLARI"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Resets the record fields to empty or zero values, using 1900-01-01 for dates. With
    ''' bNoControl True it stops there, which is how Download_All_FromServer creates row objects
    ''' cheaply. Otherwise, when the local connection is open, it checks whether the local table
    ''' exists, and it creates the table if it is missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        'constructor
        sat_RECno = 0
        sat_RECid_DBCno = 0
        sat_RECid_RECno = 0
        sat_SpecRECno = 0
        sat_iptal = 0
        sat_fileid = 0
        sat_hidden = 0
        sat_kilitli = 0
        sat_degisti = 0
        sat_checksum = 0
        sat_create_user = 0
        sat_create_date = DateSerial(1900, 1, 1)
        sat_lastup_user = 0
        sat_lastup_date = DateSerial(1900, 1, 1)
        sat_special1 = ""
        sat_special2 = ""
        sat_special3 = ""
        sat_stok_kod = ""
        sat_cari_kod = ""
        sat_evrakno_seri = ""
        sat_evrakno_sira = 0
        sat_evrak_tarih = DateSerial(1900, 1, 1)
        sat_satirno = 0
        sat_belgeno = ""
        sat_belge_tarih = DateSerial(1900, 1, 1)
        sat_asgari_miktar = 0
        sat_teslimat_sure = 0
        sat_basla_tarih = DateSerial(1900, 1, 1)
        sat_bitis_tarih = DateSerial(1900, 1, 1)
        sat_brut_fiyat = 0
        sat_det_isk_acik1 = ""
        sat_det_isk_uyg1 = 0
        sat_det_isk_durum1 = 0
        sat_det_isk_vergi1 = 0
        sat_det_isk_kriter1 = 0
        sat_det_isk_yuzde1 = 0
        sat_det_isk_miktar1 = 0
        sat_det_isk_acik2 = ""
        sat_det_isk_uyg2 = 0
        sat_det_isk_durum2 = 0
        sat_det_isk_vergi2 = 0
        sat_det_isk_kriter2 = 0
        sat_det_isk_yuzde2 = 0
        sat_det_isk_miktar2 = 0
        sat_det_isk_acik3 = ""
        sat_det_isk_uyg3 = 0
        sat_det_isk_durum3 = 0
        sat_det_isk_vergi3 = 0
        sat_det_isk_kriter3 = 0
        sat_det_isk_yuzde3 = 0
        sat_det_isk_miktar3 = 0
        sat_det_isk_acik4 = ""
        sat_det_isk_uyg4 = 0
        sat_det_isk_durum4 = 0
        sat_det_isk_vergi4 = 0
        sat_det_isk_kriter4 = 0
        sat_det_isk_yuzde4 = 0
        sat_det_isk_miktar4 = 0
        sat_det_isk_acik5 = ""
        sat_det_isk_uyg5 = 0
        sat_det_isk_durum5 = 0
        sat_det_isk_vergi5 = 0
        sat_det_isk_kriter5 = 0
        sat_det_isk_yuzde5 = 0
        sat_det_isk_miktar5 = 0
        sat_det_isk_acik6 = ""
        sat_det_isk_uyg6 = 0
        sat_det_isk_durum6 = 0
        sat_det_isk_vergi6 = 0
        sat_det_isk_kriter6 = 0
        sat_det_isk_yuzde6 = 0
        sat_det_isk_miktar6 = 0
        sat_det_mas_acik1 = ""
        sat_det_mas_uyg1 = 0
        sat_det_mas_durum1 = 0
        sas_det_mas_vergi1 = 0
        sat_det_mas_kriter1 = 0
        sat_det_mas_yuzde1 = 0
        sat_det_mas_miktar1 = 0
        sat_det_mas_acik2 = ""
        sat_det_mas_uyg2 = 0
        sat_det_mas_durum2 = 0
        sas_det_mas_vergi2 = 0
        sat_det_mas_kriter2 = 0
        sat_det_mas_yuzde2 = 0
        sat_det_mas_miktar2 = 0
        sat_det_mas_acik3 = ""
        sat_det_mas_uyg3 = 0
        sat_det_mas_durum3 = 0
        sas_det_mas_vergi3 = 0
        sat_det_mas_kriter3 = 0
        sat_det_mas_yuzde3 = 0
        sat_det_mas_miktar3 = 0
        sat_det_mas_acik4 = ""
        sat_det_mas_uyg4 = 0
        sat_det_mas_durum4 = 0
        sas_det_mas_vergi4 = 0
        sat_det_mas_kriter4 = 0
        sat_det_mas_yuzde4 = 0
        sat_det_mas_miktar4 = 0
        sat_odeme_plan = 0
        sat_doviz_cinsi = 0
        sat_depo_no = 0
        sat_fiyat_liste_no = 0
        ' pTABLENAME supplies the table name to the query generators used by UploadToServer and
        ' Download_All_FromServer, and to the table-existence check below.
        pTABLENAME = "SATIS_SARTLARI"    'Bu sınıf için geçerli olan tablo

        sFilter = "" 'Bu sınıf için geçerli olan filtre      

        'Eğer no kontrolü yapılması istenmiyorsa metot burada terk ediliyor
        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmd As New SqlCeCommand
        Dim dataReader As SqlCeDataReader
        Dim bFlag As Boolean

        bFlag = False

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"

        dataReader = cmd.ExecuteReader
        If dataReader.Read = True Then
            bFlag = True
        End If
        dataReader.Close()
        dataReader.Dispose()

        cmd.Dispose()

        ' DownloadSysObjects runs after the existence check but before CreateTable_Local. It
        ' therefore runs whether or not the table already exists locally.
        If bDownloadSysObjects Then
            DownloadSysObjects()
        End If

        If bFlag = False Then
            CreateTable_Local()
            Exit Sub
        End If

    End Sub

End Class
