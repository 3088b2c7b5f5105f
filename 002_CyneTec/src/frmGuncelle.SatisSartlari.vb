' Refreshes the local SQL Server Compact SATIS_SARTLARI table from the remote SQL Server table of
' the same name. Only customers in the local CARI_HESAPLAR table that pass the optional code-range
' and representative filters are included. UpdateSatisSartlari empties the local table, then walks
' the filtered local customer codes. For each code it copies the matching remote rows into
' clsSATIS_SARTLARI objects, and each object inserts itself locally. AddCariFiltreParametreleri
' supplies the parameters for the shared WHERE fragment, so the two must change together; progress
' goes out through glb_ProsesMaxRecord and glb_ProsesActiveRecord, and glb_ProsesCanceled stops
' the loop early.
Option Strict Off
Option Explicit On

Imports CommDev

Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form
#Region "Connection Funcs"

#End Region

#Region "Update Funcs..."

    ''' <summary>
    ''' Returns True once the customer loop ends, including when it was stopped by cancellation.
    ''' Returns False when the remote connection cannot be opened or when any runtime error reaches
    ''' LocalErrHnd. The remote connection is opened only if it was not already open, and only that
    ''' case closes it again, so a caller that already holds dbConn open keeps it open.
    ''' </summary>
    Public Function UpdateSatisSartlari() As Boolean
        ' Any runtime error from here on jumps to LocalErrHnd, and the result keeps the False
        ' assigned below.
        On Error GoTo LocalErrHnd

        Dim sCariKod As String
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim cmdLocal As SqlClient.SqlCommand
        Dim rCariHesap As SqlServerCe.SqlCeDataReader
        Dim rSqlDataReader As SqlClient.SqlDataReader
        Dim objGuncellenebilir As clsSATIS_SARTLARI
        Dim sWhere As String
        Dim bCloseConnection As Boolean
        UpdateSatisSartlari = False
        cmdLocal = New SqlClient.SqlCommand
        cmdCE = New SqlServerCe.SqlCeCommand

        ' Records whether this call opened dbConn, so that StopDBConn runs only for a connection
        ' opened here, on both the normal and the error exit.
        bCloseConnection = False
        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                ' Leaving here returns False before the local table is touched, so existing local
                ' rows survive a failed connection.
                Exit Function
            End If
            bCloseConnection = True
        End If
        ' sWhere is appended after WHERE 1=1, so every optional filter begins with AND. For
        ' example, start code 120, no end code and a blank representative give just " AND
        ' cari_kod>=@StartCariKod ".
        sWhere = ""
        sWhere = sWhere & IIf(sStartCariKod = "", "", " AND cari_kod>=@StartCariKod ")
        sWhere = sWhere & IIf(sEndCariKod = "", "", " AND cari_kod<=@EndCariKod ")
        ' A blank or all-space representative code adds no filter; AddCariFiltreParametreleri uses
        ' the same trimmed test to decide whether @TemsilciKodu is supplied.
        If Trim(glb_CariTemsilciKodu) <> "" Then
            sWhere = sWhere & IIf(Trim(glb_CariTemsilciKodu) = "", "", " AND cari_temsilci_kodu = @TemsilciKodu")
        End If

        ' The maximum is the number of filtered local customers, and the active counter rises once
        ' per customer, not once per copied row.
        glb_ProsesMaxRecord = 0 : glb_ProsesActiveRecord = 0
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAPLAR WHERE 1=1 " & sWhere
        AddCariFiltreParametreleri(cmdCE)
        ' IfDBNull falls back to 0 so the progress maximum gets a number even when the scalar
        ' comes back as DBNull.
        glb_ProsesMaxRecord = IfDBNull(cmdCE.ExecuteScalar(), 0)

        cmdCE.Connection = dbConnCE
        ' The whole local table is emptied, not just the filtered customers, before any remote row
        ' is read. After a cancel or an error it holds only the customers processed so far.
        cmdCE.CommandText = "DELETE FROM SATIS_SARTLARI"
        ' The DELETE has no placeholders, so the filter parameters left from the count query are
        ' removed; they are added again for the next select.
        cmdCE.Parameters.Clear()
        cmdCE.ExecuteNonQuery()

        cmdCE.CommandText = "SELECT cari_kod FROM CARI_HESAPLAR WHERE 1=1 " & sWhere
        AddCariFiltreParametreleri(cmdCE)
        rCariHesap = cmdCE.ExecuteReader
        ' Every remote query shares cmdLocal on dbConn, while the customer reader stays open on
        ' the local connection throughout the loop.
        cmdLocal.Connection = dbConn
        While rCariHesap.Read
            glb_ProsesActiveRecord += 1
            ' A DBNull code becomes an empty string, and codes are trimmed before being sent as
            ' @sat_cari_kod.
            sCariKod = Trim(IfDBNull(rCariHesap("cari_kod"), ""))
            ' AND binds tighter than OR. A row qualifies when today lies between its start and end
            ' dates, or when its end date equals 1899-12-30, whatever its start date. Rows arrive
            ' sorted by depot number, start date, creation date and end date, all descending, and
            ' are inserted locally in that order.
            cmdLocal.CommandText = "SELECT * FROM SATIS_SARTLARI WHERE sat_cari_kod=@sat_cari_kod" & _
                                    " AND (sat_basla_tarih<=" & SQLDate(Today) & " AND (sat_bitis_tarih>=" & SQLDate(Today) & ")" & _
                                    " OR sat_bitis_tarih=CONVERT(DATETIME, '1899-12-30 00:00:00', 102))" & _
                                    " ORDER BY sat_depo_no DESC, sat_basla_tarih DESC, sat_create_date DESC, sat_bitis_tarih DESC"
            cmdLocal.Parameters.Clear()
            cmdLocal.Parameters.AddWithValue("@sat_cari_kod", sCariKod)
            rSqlDataReader = cmdLocal.ExecuteReader
            While rSqlDataReader.Read
                ' A fresh object is built for each remote row. Each column is copied with DBNull
                ' replaced by 0, an empty string or 1 January 1900, depending on the column.
                objGuncellenebilir = New clsSATIS_SARTLARI(False, False)
                With objGuncellenebilir
                    .sat_RECno = IfDBNull(rSqlDataReader("sat_RECno"), 0)
                    .sat_RECid_DBCno = IfDBNull(rSqlDataReader("sat_RECid_DBCno"), 0)
                    .sat_RECid_RECno = IfDBNull(rSqlDataReader("sat_RECid_RECno"), 0)
                    .sat_SpecRECno = IfDBNull(rSqlDataReader("sat_SpecRECno"), 0)
                    .sat_iptal = IfDBNull(rSqlDataReader("sat_iptal"), 0)
                    .sat_fileid = IfDBNull(rSqlDataReader("sat_fileid"), 0)
                    .sat_hidden = IfDBNull(rSqlDataReader("sat_hidden"), 0)
                    .sat_kilitli = IfDBNull(rSqlDataReader("sat_kilitli"), 0)
                    .sat_degisti = IfDBNull(rSqlDataReader("sat_degisti"), 0)
                    .sat_checksum = IfDBNull(rSqlDataReader("sat_checksum"), 0)
                    .sat_create_user = IfDBNull(rSqlDataReader("sat_create_user"), 0)
                    .sat_create_date = IfDBNull(rSqlDataReader("sat_create_date"), DateSerial(1900, 1, 1))
                    .sat_lastup_user = IfDBNull(rSqlDataReader("sat_lastup_user"), 0)
                    .sat_lastup_date = IfDBNull(rSqlDataReader("sat_lastup_date"), DateSerial(1900, 1, 1))
                    .sat_special1 = IfDBNull(rSqlDataReader("sat_special1"), "")
                    .sat_special2 = IfDBNull(rSqlDataReader("sat_special2"), "")
                    .sat_special3 = IfDBNull(rSqlDataReader("sat_special3"), "")
                    .sat_stok_kod = IfDBNull(rSqlDataReader("sat_stok_kod"), "")
                    .sat_cari_kod = IfDBNull(rSqlDataReader("sat_cari_kod"), "")
                    .sat_evrakno_seri = IfDBNull(rSqlDataReader("sat_evrakno_seri"), "")
                    .sat_evrakno_sira = IfDBNull(rSqlDataReader("sat_evrakno_sira"), 0)
                    .sat_evrak_tarih = IfDBNull(rSqlDataReader("sat_evrak_tarih"), DateSerial(1900, 1, 1))
                    .sat_satirno = IfDBNull(rSqlDataReader("sat_satirno"), 0)
                    .sat_belgeno = IfDBNull(rSqlDataReader("sat_belgeno"), "")
                    .sat_belge_tarih = IfDBNull(rSqlDataReader("sat_belge_tarih"), DateSerial(1900, 1, 1))
                    .sat_asgari_miktar = IfDBNull(rSqlDataReader("sat_asgari_miktar"), 0)
                    .sat_teslimat_sure = IfDBNull(rSqlDataReader("sat_teslimat_sure"), 0)
                    .sat_basla_tarih = IfDBNull(rSqlDataReader("sat_basla_tarih"), DateSerial(1900, 1, 1))
                    .sat_bitis_tarih = IfDBNull(rSqlDataReader("sat_bitis_tarih"), DateSerial(1900, 1, 1))
                    .sat_brut_fiyat = IfDBNull(rSqlDataReader("sat_brut_fiyat"), 0)
                    .sat_det_isk_acik1 = IfDBNull(rSqlDataReader("sat_det_isk_acik1"), "")
                    .sat_det_isk_uyg1 = IfDBNull(rSqlDataReader("sat_det_isk_uyg1"), 0)
                    .sat_det_isk_durum1 = IfDBNull(rSqlDataReader("sat_det_isk_durum1"), 0)
                    .sat_det_isk_vergi1 = IfDBNull(rSqlDataReader("sat_det_isk_vergi1"), 0)
                    .sat_det_isk_kriter1 = IfDBNull(rSqlDataReader("sat_det_isk_kriter1"), 0)
                    .sat_det_isk_yuzde1 = IfDBNull(rSqlDataReader("sat_det_isk_yuzde1"), 0)
                    .sat_det_isk_miktar1 = IfDBNull(rSqlDataReader("sat_det_isk_miktar1"), 0)
                    .sat_det_isk_acik2 = IfDBNull(rSqlDataReader("sat_det_isk_acik2"), "")
                    .sat_det_isk_uyg2 = IfDBNull(rSqlDataReader("sat_det_isk_uyg2"), 0)
                    .sat_det_isk_durum2 = IfDBNull(rSqlDataReader("sat_det_isk_durum2"), 0)
                    .sat_det_isk_vergi2 = IfDBNull(rSqlDataReader("sat_det_isk_vergi2"), 0)
                    .sat_det_isk_kriter2 = IfDBNull(rSqlDataReader("sat_det_isk_kriter2"), 0)
                    .sat_det_isk_yuzde2 = IfDBNull(rSqlDataReader("sat_det_isk_yuzde2"), 0)
                    .sat_det_isk_miktar2 = IfDBNull(rSqlDataReader("sat_det_isk_miktar2"), 0)
                    .sat_det_isk_acik3 = IfDBNull(rSqlDataReader("sat_det_isk_acik3"), "")
                    .sat_det_isk_uyg3 = IfDBNull(rSqlDataReader("sat_det_isk_uyg3"), 0)
                    .sat_det_isk_durum3 = IfDBNull(rSqlDataReader("sat_det_isk_durum3"), 0)
                    .sat_det_isk_vergi3 = IfDBNull(rSqlDataReader("sat_det_isk_vergi3"), 0)
                    .sat_det_isk_kriter3 = IfDBNull(rSqlDataReader("sat_det_isk_kriter3"), 0)
                    .sat_det_isk_yuzde3 = IfDBNull(rSqlDataReader("sat_det_isk_yuzde3"), 0)
                    .sat_det_isk_miktar3 = IfDBNull(rSqlDataReader("sat_det_isk_miktar3"), 0)
                    .sat_det_isk_acik4 = IfDBNull(rSqlDataReader("sat_det_isk_acik4"), "")
                    .sat_det_isk_uyg4 = IfDBNull(rSqlDataReader("sat_det_isk_uyg4"), 0)
                    .sat_det_isk_durum4 = IfDBNull(rSqlDataReader("sat_det_isk_durum4"), 0)
                    .sat_det_isk_vergi4 = IfDBNull(rSqlDataReader("sat_det_isk_vergi4"), 0)
                    .sat_det_isk_kriter4 = IfDBNull(rSqlDataReader("sat_det_isk_kriter4"), 0)
                    .sat_det_isk_yuzde4 = IfDBNull(rSqlDataReader("sat_det_isk_yuzde4"), 0)
                    .sat_det_isk_miktar4 = IfDBNull(rSqlDataReader("sat_det_isk_miktar4"), 0)
                    .sat_det_isk_acik5 = IfDBNull(rSqlDataReader("sat_det_isk_acik5"), "")
                    .sat_det_isk_uyg5 = IfDBNull(rSqlDataReader("sat_det_isk_uyg5"), 0)
                    .sat_det_isk_durum5 = IfDBNull(rSqlDataReader("sat_det_isk_durum5"), 0)
                    .sat_det_isk_vergi5 = IfDBNull(rSqlDataReader("sat_det_isk_vergi5"), 0)
                    .sat_det_isk_kriter5 = IfDBNull(rSqlDataReader("sat_det_isk_kriter5"), 0)
                    .sat_det_isk_yuzde5 = IfDBNull(rSqlDataReader("sat_det_isk_yuzde5"), 0)
                    .sat_det_isk_miktar5 = IfDBNull(rSqlDataReader("sat_det_isk_miktar5"), 0)
                    .sat_det_isk_acik6 = IfDBNull(rSqlDataReader("sat_det_isk_acik6"), "")
                    .sat_det_isk_uyg6 = IfDBNull(rSqlDataReader("sat_det_isk_uyg6"), 0)
                    .sat_det_isk_durum6 = IfDBNull(rSqlDataReader("sat_det_isk_durum6"), 0)
                    .sat_det_isk_vergi6 = IfDBNull(rSqlDataReader("sat_det_isk_vergi6"), 0)
                    .sat_det_isk_kriter6 = IfDBNull(rSqlDataReader("sat_det_isk_kriter6"), 0)
                    .sat_det_isk_yuzde6 = IfDBNull(rSqlDataReader("sat_det_isk_yuzde6"), 0)
                    .sat_det_isk_miktar6 = IfDBNull(rSqlDataReader("sat_det_isk_miktar6"), 0)
                    .sat_det_mas_acik1 = IfDBNull(rSqlDataReader("sat_det_mas_acik1"), "")
                    .sat_det_mas_uyg1 = IfDBNull(rSqlDataReader("sat_det_mas_uyg1"), 0)
                    .sat_det_mas_durum1 = IfDBNull(rSqlDataReader("sat_det_mas_durum1"), 0)
                    .sas_det_mas_vergi1 = IfDBNull(rSqlDataReader("sas_det_mas_vergi1"), 0)
                    .sat_det_mas_kriter1 = IfDBNull(rSqlDataReader("sat_det_mas_kriter1"), 0)
                    .sat_det_mas_yuzde1 = IfDBNull(rSqlDataReader("sat_det_mas_yuzde1"), 0)
                    .sat_det_mas_miktar1 = IfDBNull(rSqlDataReader("sat_det_mas_miktar1"), 0)
                    .sat_det_mas_acik2 = IfDBNull(rSqlDataReader("sat_det_mas_acik2"), "")
                    .sat_det_mas_uyg2 = IfDBNull(rSqlDataReader("sat_det_mas_uyg2"), 0)
                    .sat_det_mas_durum2 = IfDBNull(rSqlDataReader("sat_det_mas_durum2"), 0)
                    .sas_det_mas_vergi2 = IfDBNull(rSqlDataReader("sas_det_mas_vergi2"), 0)
                    .sat_det_mas_kriter2 = IfDBNull(rSqlDataReader("sat_det_mas_kriter2"), 0)
                    .sat_det_mas_yuzde2 = IfDBNull(rSqlDataReader("sat_det_mas_yuzde2"), 0)
                    .sat_det_mas_miktar2 = IfDBNull(rSqlDataReader("sat_det_mas_miktar2"), 0)
                    .sat_det_mas_acik3 = IfDBNull(rSqlDataReader("sat_det_mas_acik3"), "")
                    .sat_det_mas_uyg3 = IfDBNull(rSqlDataReader("sat_det_mas_uyg3"), 0)
                    .sat_det_mas_durum3 = IfDBNull(rSqlDataReader("sat_det_mas_durum3"), 0)
                    .sas_det_mas_vergi3 = IfDBNull(rSqlDataReader("sas_det_mas_vergi3"), 0)
                    .sat_det_mas_kriter3 = IfDBNull(rSqlDataReader("sat_det_mas_kriter3"), 0)
                    .sat_det_mas_yuzde3 = IfDBNull(rSqlDataReader("sat_det_mas_yuzde3"), 0)
                    .sat_det_mas_miktar3 = IfDBNull(rSqlDataReader("sat_det_mas_miktar3"), 0)
                    .sat_det_mas_acik4 = IfDBNull(rSqlDataReader("sat_det_mas_acik4"), "")
                    .sat_det_mas_uyg4 = IfDBNull(rSqlDataReader("sat_det_mas_uyg4"), 0)
                    .sat_det_mas_durum4 = IfDBNull(rSqlDataReader("sat_det_mas_durum4"), 0)
                    .sas_det_mas_vergi4 = IfDBNull(rSqlDataReader("sas_det_mas_vergi4"), 0)
                    .sat_det_mas_kriter4 = IfDBNull(rSqlDataReader("sat_det_mas_kriter4"), 0)
                    .sat_det_mas_yuzde4 = IfDBNull(rSqlDataReader("sat_det_mas_yuzde4"), 0)
                    .sat_det_mas_miktar4 = IfDBNull(rSqlDataReader("sat_det_mas_miktar4"), 0)
                    .sat_odeme_plan = IfDBNull(rSqlDataReader("sat_odeme_plan"), 0)
                    .sat_doviz_cinsi = IfDBNull(rSqlDataReader("sat_doviz_cinsi"), 0)
                    .sat_depo_no = IfDBNull(rSqlDataReader("sat_depo_no"), 0)
                    .sat_fiyat_liste_no = IfDBNull(rSqlDataReader("sat_fiyat_liste_no"), 0)
                    ' Writes the filled object into the local table; each qualifying remote row
                    ' becomes one local insert.
                    .Insert_Local()
                End With
            End While
            ' Closing the reader frees dbConn for the next customer's ExecuteReader, since a
            ' SqlConnection without multiple active result sets allows only one open reader.
            rSqlDataReader.Close()
            ' DoEvents lets the form repaint and process a cancel between customers. The flag is
            ' checked only after a customer's rows are all copied, so a customer is never left
            ' half copied by cancellation.
            Application.DoEvents()
            If glb_ProsesCanceled Then Exit While
        End While
        ' Reached after every customer was read or after a cancel, and both cases return True.
        rCariHesap.Close()
        rCariHesap.Dispose()
        cmdCE.Dispose()
        If bCloseConnection Then Call StopDBConn()
        UpdateSatisSartlari = True
        Exit Function
' Releases whatever was opened and disposes the local command. It closes the remote connection
' only if this call opened it, then shows the error number and description; the function returns
' False.
LocalErrHnd:
        ' Each release is guarded because the error may come before a reader was ever created.
        If Not rSqlDataReader Is Nothing Then
            rSqlDataReader.Close()
        End If
        If Not rCariHesap Is Nothing Then
            rCariHesap.Close()
        End If
        If Not cmdCE Is Nothing Then cmdCE.Dispose()
        If bCloseConnection Then Call StopDBConn()
        MsgBox("(UpdateSatisSartlari) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Rebuilds the parameters of cmd to match the placeholders in the filter fragment used by
    ''' UpdateSatisSartlari. Each test mirrors the test that added the matching clause there. A
    ''' clause added there without its parameter here leaves a placeholder with no value, and a
    ''' parameter added here without its clause leaves an unused extra. Clearing first lets one
    ''' command be reused for the count query and the select.
    ''' </summary>
    Private Sub AddCariFiltreParametreleri(ByVal cmd As SqlServerCe.SqlCeCommand)
        cmd.Parameters.Clear()
        If sStartCariKod <> "" Then cmd.Parameters.AddWithValue("@StartCariKod", sStartCariKod)
        If sEndCariKod <> "" Then cmd.Parameters.AddWithValue("@EndCariKod", sEndCariKod)
        ' The test trims the representative code, but the value is passed as stored, surrounding
        ' spaces included.
        If Trim(glb_CariTemsilciKodu) <> "" Then cmd.Parameters.AddWithValue("@TemsilciKodu", glb_CariTemsilciKodu)
    End Sub
#End Region
End Class
