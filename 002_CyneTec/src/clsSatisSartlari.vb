' Fills a clsSATIS_SARTLARI object from the current row of a SqlDataReader, column by column. Each
' database null is replaced with a default of the field's kind. It also declares clsSatisDetay, a
' plain holder of per-line values with public fields and no behaviour of its own. The reader must
' already be positioned on a row, by a Read call that returned True, before LoadFrom_SQLDataReader
' is called. Only that single row is copied.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsSATIS_SARTLARI
    Implements IDisposable

    ''' <summary>
    ''' Writes every column into the object passed in, so the caller sees the values through its own
    ''' reference. It never advances the reader, so a caller that loops over rows must call Read
    ''' itself and then call this method once per row.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cSATIS_SARTLARI As clsSATIS_SARTLARI)
        ' With this in place, a failing assignment is skipped and the next line runs. A failure
        ' can be a column name that is missing from the query or a value that cannot be converted
        ' to the field's type. The skipped field keeps whatever value the object already had, and
        ' no error reaches the caller.
        On Error Resume Next
        With cSATIS_SARTLARI
            ' dr!sat_RECno is shorthand for dr("sat_RECno"), so columns are found by name. Their
            ' order in the SELECT does not matter, but each name must match exactly.
            .sat_RECno = IfDBNull(dr!sat_RECno, 0)
            .sat_RECid_DBCno = IfDBNull(dr!sat_RECid_DBCno, 0)
            .sat_RECid_RECno = IfDBNull(dr!sat_RECid_RECno, 0)
            .sat_SpecRECno = IfDBNull(dr!sat_SpecRECno, 0)
            .sat_iptal = IfDBNull(dr!sat_iptal, 0)
            .sat_fileid = IfDBNull(dr!sat_fileid, 0)
            .sat_hidden = IfDBNull(dr!sat_hidden, 0)
            .sat_kilitli = IfDBNull(dr!sat_kilitli, 0)
            .sat_degisti = IfDBNull(dr!sat_degisti, 0)
            .sat_checksum = IfDBNull(dr!sat_checksum, 0)
            .sat_create_user = IfDBNull(dr!sat_create_user, 0)
            ' Date columns fall back to DateSerial(1900, 1, 1), which is 1 January 1900, rather
            ' than to Nothing. Code reading these fields gets a real date and cannot tell a null
            ' from that date.
            .sat_create_date = IfDBNull(dr!sat_create_date, DateSerial(1900, 1, 1))
            .sat_lastup_user = IfDBNull(dr!sat_lastup_user, 0)
            .sat_lastup_date = IfDBNull(dr!sat_lastup_date, DateSerial(1900, 1, 1))
            ' Text columns fall back to an empty string and numeric columns to 0, so none of these
            ' fields is left as Nothing after a successful read.
            .sat_special1 = IfDBNull(dr!sat_special1, "")
            .sat_special2 = IfDBNull(dr!sat_special2, "")
            .sat_special3 = IfDBNull(dr!sat_special3, "")
            .sat_stok_kod = IfDBNull(dr!sat_stok_kod, "")
            .sat_cari_kod = IfDBNull(dr!sat_cari_kod, "")
            .sat_evrakno_seri = IfDBNull(dr!sat_evrakno_seri, "")
            .sat_evrakno_sira = IfDBNull(dr!sat_evrakno_sira, 0)
            .sat_evrak_tarih = IfDBNull(dr!sat_evrak_tarih, DateSerial(1900, 1, 1))
            .sat_satirno = IfDBNull(dr!sat_satirno, 0)
            .sat_belgeno = IfDBNull(dr!sat_belgeno, "")
            .sat_belge_tarih = IfDBNull(dr!sat_belge_tarih, DateSerial(1900, 1, 1))
            .sat_asgari_miktar = IfDBNull(dr!sat_asgari_miktar, 0)
            .sat_teslimat_sure = IfDBNull(dr!sat_teslimat_sure, 0)
            .sat_basla_tarih = IfDBNull(dr!sat_basla_tarih, DateSerial(1900, 1, 1))
            .sat_bitis_tarih = IfDBNull(dr!sat_bitis_tarih, DateSerial(1900, 1, 1))
            .sat_brut_fiyat = IfDBNull(dr!sat_brut_fiyat, 0)
            ' This starts six numbered groups, 1 through 6. Each group has the same seven columns:
            ' acik (text), uyg, durum, vergi, kriter, yuzde and miktar. Adding a seventh group
            ' would need seven more lines in the same pattern.
            .sat_det_isk_acik1 = IfDBNull(dr!sat_det_isk_acik1, "")
            .sat_det_isk_uyg1 = IfDBNull(dr!sat_det_isk_uyg1, 0)
            .sat_det_isk_durum1 = IfDBNull(dr!sat_det_isk_durum1, 0)
            .sat_det_isk_vergi1 = IfDBNull(dr!sat_det_isk_vergi1, 0)
            .sat_det_isk_kriter1 = IfDBNull(dr!sat_det_isk_kriter1, 0)
            .sat_det_isk_yuzde1 = IfDBNull(dr!sat_det_isk_yuzde1, 0)
            .sat_det_isk_miktar1 = IfDBNull(dr!sat_det_isk_miktar1, 0)
            .sat_det_isk_acik2 = IfDBNull(dr!sat_det_isk_acik2, "")
            .sat_det_isk_uyg2 = IfDBNull(dr!sat_det_isk_uyg2, 0)
            .sat_det_isk_durum2 = IfDBNull(dr!sat_det_isk_durum2, 0)
            .sat_det_isk_vergi2 = IfDBNull(dr!sat_det_isk_vergi2, 0)
            .sat_det_isk_kriter2 = IfDBNull(dr!sat_det_isk_kriter2, 0)
            .sat_det_isk_yuzde2 = IfDBNull(dr!sat_det_isk_yuzde2, 0)
            .sat_det_isk_miktar2 = IfDBNull(dr!sat_det_isk_miktar2, 0)
            .sat_det_isk_acik3 = IfDBNull(dr!sat_det_isk_acik3, "")
            .sat_det_isk_uyg3 = IfDBNull(dr!sat_det_isk_uyg3, 0)
            .sat_det_isk_durum3 = IfDBNull(dr!sat_det_isk_durum3, 0)
            .sat_det_isk_vergi3 = IfDBNull(dr!sat_det_isk_vergi3, 0)
            .sat_det_isk_kriter3 = IfDBNull(dr!sat_det_isk_kriter3, 0)
            .sat_det_isk_yuzde3 = IfDBNull(dr!sat_det_isk_yuzde3, 0)
            .sat_det_isk_miktar3 = IfDBNull(dr!sat_det_isk_miktar3, 0)
            .sat_det_isk_acik4 = IfDBNull(dr!sat_det_isk_acik4, "")
            .sat_det_isk_uyg4 = IfDBNull(dr!sat_det_isk_uyg4, 0)
            .sat_det_isk_durum4 = IfDBNull(dr!sat_det_isk_durum4, 0)
            .sat_det_isk_vergi4 = IfDBNull(dr!sat_det_isk_vergi4, 0)
            .sat_det_isk_kriter4 = IfDBNull(dr!sat_det_isk_kriter4, 0)
            .sat_det_isk_yuzde4 = IfDBNull(dr!sat_det_isk_yuzde4, 0)
            .sat_det_isk_miktar4 = IfDBNull(dr!sat_det_isk_miktar4, 0)
            .sat_det_isk_acik5 = IfDBNull(dr!sat_det_isk_acik5, "")
            .sat_det_isk_uyg5 = IfDBNull(dr!sat_det_isk_uyg5, 0)
            .sat_det_isk_durum5 = IfDBNull(dr!sat_det_isk_durum5, 0)
            .sat_det_isk_vergi5 = IfDBNull(dr!sat_det_isk_vergi5, 0)
            .sat_det_isk_kriter5 = IfDBNull(dr!sat_det_isk_kriter5, 0)
            .sat_det_isk_yuzde5 = IfDBNull(dr!sat_det_isk_yuzde5, 0)
            .sat_det_isk_miktar5 = IfDBNull(dr!sat_det_isk_miktar5, 0)
            .sat_det_isk_acik6 = IfDBNull(dr!sat_det_isk_acik6, "")
            .sat_det_isk_uyg6 = IfDBNull(dr!sat_det_isk_uyg6, 0)
            .sat_det_isk_durum6 = IfDBNull(dr!sat_det_isk_durum6, 0)
            .sat_det_isk_vergi6 = IfDBNull(dr!sat_det_isk_vergi6, 0)
            .sat_det_isk_kriter6 = IfDBNull(dr!sat_det_isk_kriter6, 0)
            .sat_det_isk_yuzde6 = IfDBNull(dr!sat_det_isk_yuzde6, 0)
            .sat_det_isk_miktar6 = IfDBNull(dr!sat_det_isk_miktar6, 0)
            ' A second family of four numbered groups follows, with the same seven-column shape as
            ' the groups above.
            .sat_det_mas_acik1 = IfDBNull(dr!sat_det_mas_acik1, "")
            .sat_det_mas_uyg1 = IfDBNull(dr!sat_det_mas_uyg1, 0)
            .sat_det_mas_durum1 = IfDBNull(dr!sat_det_mas_durum1, 0)
            ' In these four groups the vergi column and field are spelled with the sas_ prefix on
            ' both sides. If only one side is renamed, the line fails and is silently skipped
            ' under On Error Resume Next.
            .sas_det_mas_vergi1 = IfDBNull(dr!sas_det_mas_vergi1, 0)
            .sat_det_mas_kriter1 = IfDBNull(dr!sat_det_mas_kriter1, 0)
            .sat_det_mas_yuzde1 = IfDBNull(dr!sat_det_mas_yuzde1, 0)
            .sat_det_mas_miktar1 = IfDBNull(dr!sat_det_mas_miktar1, 0)
            .sat_det_mas_acik2 = IfDBNull(dr!sat_det_mas_acik2, "")
            .sat_det_mas_uyg2 = IfDBNull(dr!sat_det_mas_uyg2, 0)
            .sat_det_mas_durum2 = IfDBNull(dr!sat_det_mas_durum2, 0)
            .sas_det_mas_vergi2 = IfDBNull(dr!sas_det_mas_vergi2, 0)
            .sat_det_mas_kriter2 = IfDBNull(dr!sat_det_mas_kriter2, 0)
            .sat_det_mas_yuzde2 = IfDBNull(dr!sat_det_mas_yuzde2, 0)
            .sat_det_mas_miktar2 = IfDBNull(dr!sat_det_mas_miktar2, 0)
            .sat_det_mas_acik3 = IfDBNull(dr!sat_det_mas_acik3, "")
            .sat_det_mas_uyg3 = IfDBNull(dr!sat_det_mas_uyg3, 0)
            .sat_det_mas_durum3 = IfDBNull(dr!sat_det_mas_durum3, 0)
            .sas_det_mas_vergi3 = IfDBNull(dr!sas_det_mas_vergi3, 0)
            .sat_det_mas_kriter3 = IfDBNull(dr!sat_det_mas_kriter3, 0)
            .sat_det_mas_yuzde3 = IfDBNull(dr!sat_det_mas_yuzde3, 0)
            .sat_det_mas_miktar3 = IfDBNull(dr!sat_det_mas_miktar3, 0)
            .sat_det_mas_acik4 = IfDBNull(dr!sat_det_mas_acik4, "")
            .sat_det_mas_uyg4 = IfDBNull(dr!sat_det_mas_uyg4, 0)
            .sat_det_mas_durum4 = IfDBNull(dr!sat_det_mas_durum4, 0)
            .sas_det_mas_vergi4 = IfDBNull(dr!sas_det_mas_vergi4, 0)
            .sat_det_mas_kriter4 = IfDBNull(dr!sat_det_mas_kriter4, 0)
            .sat_det_mas_yuzde4 = IfDBNull(dr!sat_det_mas_yuzde4, 0)
            .sat_det_mas_miktar4 = IfDBNull(dr!sat_det_mas_miktar4, 0)
            ' The last four columns are numeric, so each falls back to 0 when null.
            .sat_odeme_plan = IfDBNull(dr!sat_odeme_plan, 0)
            .sat_doviz_cinsi = IfDBNull(dr!sat_doviz_cinsi, 0)
            .sat_depo_no = IfDBNull(dr!sat_depo_no, 0)
            .sat_fiyat_liste_no = IfDBNull(dr!sat_fiyat_liste_no, 0)
        End With
    End Sub

End Class

''' <summary>
''' Holds one detail line as public fields with no methods, so callers set and read the values
''' directly.
''' </summary>
Public Class clsSatisDetay
    Public sth_satirno As Long
    Public sto_RECno As Long
    Public sth_stok_kod As String
    Public sto_isim As String
    Public sth_miktar As Double
    ''' <summary>
    ''' Starts at 1 rather than 0 in each new instance, so an unset factor leaves a quantity it
    ''' multiplies unchanged.
    ''' </summary>
    Public sth_katsayi As Double = 1
    Public sth_birim_pntr As Long
    Public mBirimFiyat As Double
    Public sth_tutar As Double
    Public sBeden As String
    Public sRenk As String
    Public Sayi As Long
    Public pro_kodu As String
    Public pro_adi As String
    Public nVergiNo As Long
    Public mVergiYuzde As Double
    Public mVergiTutar As Double
    Public sBirim As String
    Public mIskYuzde As Double
    Public sIskAciklama As String
    Public mIskTutar As Double
    ''' <summary>
    ''' The (6) is the upper bound, so each of these two arrays has seven elements, indexed 0
    ''' through 6. Both are allocated with every new instance.
    ''' </summary>
    Public mIskonto(6) As Double
    Public mIskontoYuzde(6) As Double

End Class
