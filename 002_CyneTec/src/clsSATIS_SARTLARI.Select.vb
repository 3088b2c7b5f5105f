' Loads one SATIS_SARTLARI row into this instance's fields, matched on sat_RECno. It reads from
' either the local SQL Server Compact connection dbConnCE or the remote SQL Server connection
' dbConn. Select_Local needs dbConnCE to be open already and maps each column by hand.
' Select_Online opens dbConn itself when needed, builds its column list from LoadFieldList and
' leaves row mapping to LoadFrom_SQLDataReader. Both need sat_RECno to be set before the call.
' Both return True after a completed read even when no row matched, and in that case the fields
' keep their previous values.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class clsSATIS_SARTLARI
    Implements IDisposable

#Region "Select Methods"

    ''' <summary>
    ''' Returns False without querying when dbConnCE is not open. Otherwise it returns True after
    ''' the reader is closed. Exceptions from ExecuteReader or from a column conversion are not
    ''' caught here and reach the caller.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim dbCmd As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bRetVal As Boolean = False

        '// connection haz?r m??
        If dbConnCE.State <> ConnectionState.Open Then Return bRetVal

        '// commandu haz?rla
        dbCmd.Connection = dbConnCE
        ' The key is written into the SQL text as a number, so sat_RECno = 42 gives "SELECT * FROM
        ' SATIS_SARTLARI WHERE sat_RECno = 42".
        dbCmd.CommandText = "SELECT * FROM SATIS_SARTLARI WHERE " & _
                            "sat_RECno = " & sat_RECno

        '// datareader'? doldur!
        dr = dbCmd.ExecuteReader
        ' The Finally block closes the reader and disposes the command even when a column
        ' conversion fails partway through the assignments below.
        Try

        ' Only the first returned row is applied. When nothing matches, every field keeps its
        ' earlier value.
        If dr.Read Then
            ' Each column goes through IfDBNull with a fallback that matches its type: 0 for
            ' numeric columns and an empty string for text.
            sat_RECno = IfDBNull(dr("sat_RECno"), 0)
            sat_RECid_DBCno = IfDBNull(dr("sat_RECid_DBCno"), 0)
            sat_RECid_RECno = IfDBNull(dr("sat_RECid_RECno"), 0)
            sat_SpecRECno = IfDBNull(dr("sat_SpecRECno"), 0)
            sat_iptal = IfDBNull(dr("sat_iptal"), 0)
            sat_fileid = IfDBNull(dr("sat_fileid"), 0)
            sat_hidden = IfDBNull(dr("sat_hidden"), 0)
            sat_kilitli = IfDBNull(dr("sat_kilitli"), 0)
            sat_degisti = IfDBNull(dr("sat_degisti"), 0)
            sat_checksum = IfDBNull(dr("sat_checksum"), 0)
            sat_create_user = IfDBNull(dr("sat_create_user"), 0)
            ' Date columns fall back to 1 January 1900 built with DateSerial, not to
            ' Date.MinValue.
            sat_create_date = IfDBNull(dr("sat_create_date"), DateSerial(1900, 1, 1))
            sat_lastup_user = IfDBNull(dr("sat_lastup_user"), 0)
            sat_lastup_date = IfDBNull(dr("sat_lastup_date"), DateSerial(1900, 1, 1))
            sat_special1 = IfDBNull(dr("sat_special1"), "")
            sat_special2 = IfDBNull(dr("sat_special2"), "")
            sat_special3 = IfDBNull(dr("sat_special3"), "")
            sat_stok_kod = IfDBNull(dr("sat_stok_kod"), "")
            sat_cari_kod = IfDBNull(dr("sat_cari_kod"), "")
            sat_evrakno_seri = IfDBNull(dr("sat_evrakno_seri"), "")
            sat_evrakno_sira = IfDBNull(dr("sat_evrakno_sira"), 0)
            sat_evrak_tarih = IfDBNull(dr("sat_evrak_tarih"), DateSerial(1900, 1, 1))
            sat_satirno = IfDBNull(dr("sat_satirno"), 0)
            sat_belgeno = IfDBNull(dr("sat_belgeno"), "")
            sat_belge_tarih = IfDBNull(dr("sat_belge_tarih"), DateSerial(1900, 1, 1))
            sat_asgari_miktar = IfDBNull(dr("sat_asgari_miktar"), 0)
            sat_teslimat_sure = IfDBNull(dr("sat_teslimat_sure"), 0)
            sat_basla_tarih = IfDBNull(dr("sat_basla_tarih"), DateSerial(1900, 1, 1))
            sat_bitis_tarih = IfDBNull(dr("sat_bitis_tarih"), DateSerial(1900, 1, 1))
            sat_brut_fiyat = IfDBNull(dr("sat_brut_fiyat"), 0)
            sat_det_isk_acik1 = IfDBNull(dr("sat_det_isk_acik1"), "")
            sat_det_isk_uyg1 = IfDBNull(dr("sat_det_isk_uyg1"), 0)
            sat_det_isk_durum1 = IfDBNull(dr("sat_det_isk_durum1"), 0)
            sat_det_isk_vergi1 = IfDBNull(dr("sat_det_isk_vergi1"), 0)
            sat_det_isk_kriter1 = IfDBNull(dr("sat_det_isk_kriter1"), 0)
            sat_det_isk_yuzde1 = IfDBNull(dr("sat_det_isk_yuzde1"), 0)
            sat_det_isk_miktar1 = IfDBNull(dr("sat_det_isk_miktar1"), 0)
            sat_det_isk_acik2 = IfDBNull(dr("sat_det_isk_acik2"), "")
            sat_det_isk_uyg2 = IfDBNull(dr("sat_det_isk_uyg2"), 0)
            sat_det_isk_durum2 = IfDBNull(dr("sat_det_isk_durum2"), 0)
            sat_det_isk_vergi2 = IfDBNull(dr("sat_det_isk_vergi2"), 0)
            sat_det_isk_kriter2 = IfDBNull(dr("sat_det_isk_kriter2"), 0)
            sat_det_isk_yuzde2 = IfDBNull(dr("sat_det_isk_yuzde2"), 0)
            sat_det_isk_miktar2 = IfDBNull(dr("sat_det_isk_miktar2"), 0)
            sat_det_isk_acik3 = IfDBNull(dr("sat_det_isk_acik3"), "")
            sat_det_isk_uyg3 = IfDBNull(dr("sat_det_isk_uyg3"), 0)
            sat_det_isk_durum3 = IfDBNull(dr("sat_det_isk_durum3"), 0)
            sat_det_isk_vergi3 = IfDBNull(dr("sat_det_isk_vergi3"), 0)
            sat_det_isk_kriter3 = IfDBNull(dr("sat_det_isk_kriter3"), 0)
            sat_det_isk_yuzde3 = IfDBNull(dr("sat_det_isk_yuzde3"), 0)
            sat_det_isk_miktar3 = IfDBNull(dr("sat_det_isk_miktar3"), 0)
            sat_det_isk_acik4 = IfDBNull(dr("sat_det_isk_acik4"), "")
            sat_det_isk_uyg4 = IfDBNull(dr("sat_det_isk_uyg4"), 0)
            sat_det_isk_durum4 = IfDBNull(dr("sat_det_isk_durum4"), 0)
            sat_det_isk_vergi4 = IfDBNull(dr("sat_det_isk_vergi4"), 0)
            sat_det_isk_kriter4 = IfDBNull(dr("sat_det_isk_kriter4"), 0)
            sat_det_isk_yuzde4 = IfDBNull(dr("sat_det_isk_yuzde4"), 0)
            sat_det_isk_miktar4 = IfDBNull(dr("sat_det_isk_miktar4"), 0)
            sat_det_isk_acik5 = IfDBNull(dr("sat_det_isk_acik5"), "")
            sat_det_isk_uyg5 = IfDBNull(dr("sat_det_isk_uyg5"), 0)
            sat_det_isk_durum5 = IfDBNull(dr("sat_det_isk_durum5"), 0)
            sat_det_isk_vergi5 = IfDBNull(dr("sat_det_isk_vergi5"), 0)
            sat_det_isk_kriter5 = IfDBNull(dr("sat_det_isk_kriter5"), 0)
            sat_det_isk_yuzde5 = IfDBNull(dr("sat_det_isk_yuzde5"), 0)
            sat_det_isk_miktar5 = IfDBNull(dr("sat_det_isk_miktar5"), 0)
            sat_det_isk_acik6 = IfDBNull(dr("sat_det_isk_acik6"), "")
            sat_det_isk_uyg6 = IfDBNull(dr("sat_det_isk_uyg6"), 0)
            sat_det_isk_durum6 = IfDBNull(dr("sat_det_isk_durum6"), 0)
            sat_det_isk_vergi6 = IfDBNull(dr("sat_det_isk_vergi6"), 0)
            sat_det_isk_kriter6 = IfDBNull(dr("sat_det_isk_kriter6"), 0)
            sat_det_isk_yuzde6 = IfDBNull(dr("sat_det_isk_yuzde6"), 0)
            sat_det_isk_miktar6 = IfDBNull(dr("sat_det_isk_miktar6"), 0)
            sat_det_mas_acik1 = IfDBNull(dr("sat_det_mas_acik1"), "")
            sat_det_mas_uyg1 = IfDBNull(dr("sat_det_mas_uyg1"), 0)
            sat_det_mas_durum1 = IfDBNull(dr("sat_det_mas_durum1"), 0)
            ' The vergi entries of the mas group use the sas_ prefix in both the field name and
            ' the column name. Renaming one side without the other breaks this lookup by name.
            sas_det_mas_vergi1 = IfDBNull(dr("sas_det_mas_vergi1"), 0)
            sat_det_mas_kriter1 = IfDBNull(dr("sat_det_mas_kriter1"), 0)
            sat_det_mas_yuzde1 = IfDBNull(dr("sat_det_mas_yuzde1"), 0)
            sat_det_mas_miktar1 = IfDBNull(dr("sat_det_mas_miktar1"), 0)
            sat_det_mas_acik2 = IfDBNull(dr("sat_det_mas_acik2"), "")
            sat_det_mas_uyg2 = IfDBNull(dr("sat_det_mas_uyg2"), 0)
            sat_det_mas_durum2 = IfDBNull(dr("sat_det_mas_durum2"), 0)
            sas_det_mas_vergi2 = IfDBNull(dr("sas_det_mas_vergi2"), 0)
            sat_det_mas_kriter2 = IfDBNull(dr("sat_det_mas_kriter2"), 0)
            sat_det_mas_yuzde2 = IfDBNull(dr("sat_det_mas_yuzde2"), 0)
            sat_det_mas_miktar2 = IfDBNull(dr("sat_det_mas_miktar2"), 0)
            sat_det_mas_acik3 = IfDBNull(dr("sat_det_mas_acik3"), "")
            sat_det_mas_uyg3 = IfDBNull(dr("sat_det_mas_uyg3"), 0)
            sat_det_mas_durum3 = IfDBNull(dr("sat_det_mas_durum3"), 0)
            sas_det_mas_vergi3 = IfDBNull(dr("sas_det_mas_vergi3"), 0)
            sat_det_mas_kriter3 = IfDBNull(dr("sat_det_mas_kriter3"), 0)
            sat_det_mas_yuzde3 = IfDBNull(dr("sat_det_mas_yuzde3"), 0)
            sat_det_mas_miktar3 = IfDBNull(dr("sat_det_mas_miktar3"), 0)
            sat_det_mas_acik4 = IfDBNull(dr("sat_det_mas_acik4"), "")
            sat_det_mas_uyg4 = IfDBNull(dr("sat_det_mas_uyg4"), 0)
            sat_det_mas_durum4 = IfDBNull(dr("sat_det_mas_durum4"), 0)
            sas_det_mas_vergi4 = IfDBNull(dr("sas_det_mas_vergi4"), 0)
            sat_det_mas_kriter4 = IfDBNull(dr("sat_det_mas_kriter4"), 0)
            sat_det_mas_yuzde4 = IfDBNull(dr("sat_det_mas_yuzde4"), 0)
            sat_det_mas_miktar4 = IfDBNull(dr("sat_det_mas_miktar4"), 0)
            sat_odeme_plan = IfDBNull(dr("sat_odeme_plan"), 0)
            sat_doviz_cinsi = IfDBNull(dr("sat_doviz_cinsi"), 0)
            sat_depo_no = IfDBNull(dr("sat_depo_no"), 0)
            sat_fiyat_liste_no = IfDBNull(dr("sat_fiyat_liste_no"), 0)
            ' bTransfer is converted with CLng and no IfDBNull fallback. A NULL in this column
            ' makes CLng throw, and that exception passes through the Finally block to the caller.
            bTransfer = CLng(dr("bTransfer"))
        End If
        Finally
        dr.Close()
        dr.Dispose()
        dbCmd.Dispose()
        End Try

        ' Reached only when no exception occurred, whether or not a row was found.
        bRetVal = True

        Return bRetVal

    End Function

    ''' <summary>
    ''' On Error GoTo sends any runtime error to hata, which returns False. A connection failure
    ''' instead shows a message box and also returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean

        On Error GoTo hata

        Dim dbCmd As New SqlCommand
        Dim dbrdr As SqlDataReader
        Dim fList As clsFieldList
        Dim bLocalConnExists As Boolean, bRetVal As Boolean = False

        fList = New clsFieldList

        '// connection haz?r m?
        If dbConn.State <> ConnectionState.Open Then
            ' When False, this call opened dbConn itself and must close it on every exit, both the
            ' normal path and the hata path.
            bLocalConnExists = False
            If Not StartDBConn Then
                '// veritaban? ba?lant?s? yap?lam?yorsa ??k
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' bRetVal is still False here, so a failed connection is reported the same way as
                ' a failed query.
                Return bRetVal
            End If
        Else
            bLocalConnExists = True
        End If

        fList = LoadFieldList()

        '// mevcut kay?t? yeni gelenle de?i?tir
        With dbCmd
            ' Only the columns from LoadFieldList for pTABLENAME are selected. The rows are
            ' filtered on the same sat_RECno key that Select_Local uses.
            .CommandText = GenerateSelectQuery(Me.pTABLENAME, fList) & _
                           "WHERE sat_RECno = " & Me.sat_RECno
            .Connection = dbConn
            dbrdr = .ExecuteReader
        End With

        ' Every returned row is loaded into Me in turn. If the key matched more than one row, the
        ' last row's values remain.
        While dbrdr.Read
            Me.LoadFrom_SQLDataReader(dbrdr, Me)
        End While

        ' The reader is closed before StopDBConn so that the connection is not closed while a
        ' reader still holds it.
        dbrdr.Close()

        bRetVal = True

        ' A connection the caller had already opened is left open for the caller to keep using.
        If Not bLocalConnExists Then StopDBConn()

        Return bRetVal

' Error exit: cleans up in the same order as the normal path and returns False.
hata:
        ' dbrdr is still Nothing when the error happened before ExecuteReader returned.
        If Not dbrdr Is Nothing Then dbrdr.Close()
        ' A connection that was already open when the call started stays open even after an error.
        If bLocalConnExists = False Then StopDBConn()

        Return bRetVal

    End Function

#End Region

End Class
