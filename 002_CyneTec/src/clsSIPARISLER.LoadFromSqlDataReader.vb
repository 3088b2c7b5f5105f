' Copies one row of a SqlDataReader into a clsSIPARISLER instance, one column per field, and
' declares a small payment-plan holder type. Each column is read by name and passed to IfDBNull
' together with a fallback that matches the field's kind: 0 for numeric fields, an empty string
' for text, and DateSerial(1900, 1, 1) for dates. The reader must already be positioned on a row
' before the copy method runs, because the method never calls Read and only reads the current row.
Imports System.Data.SqlClient

Partial Public Class clsSIPARISLER
    Implements IDisposable

#Region "Mikro20_001 SQL Metodlar"

    ''' <summary>
    ''' Fills the instance passed in cSIPARISLER rather than returning a new one, so the caller
    ''' decides which object receives the row. Every column name below must be present in the
    ''' query's result set. If, for example, sip_lot_no is missing, that one lookup raises an error,
    ''' its assignment is skipped, and the field keeps whatever value it held before the call.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cSIPARISLER As clsSIPARISLER)
        ' With Resume Next, any statement that fails is skipped, whether from a missing column or
        ' a failed conversion, and the next assignment still runs. No error ever reaches the
        ' caller, so a partly filled object looks the same as a fully filled one.
        On Error Resume Next

        With cSIPARISLER

            ' The assignments have no dependence on one another, so their order only has to match
            ' nothing but readability.
            .sip_RECno = IfDBNull(dr("sip_RECno"), 0)
            .sip_RECid_DBCno = IfDBNull(dr("sip_RECid_DBCno"), 0)
            .sip_RECid_RECno = IfDBNull(dr("sip_RECid_RECno"), 0)
            .sip_SpecRECno = IfDBNull(dr("sip_SpecRECno"), 0)
            .sip_iptal = IfDBNull(dr("sip_iptal"), 0)
            .sip_fileid = IfDBNull(dr("sip_fileid"), 0)
            .sip_hidden = IfDBNull(dr("sip_hidden"), 0)
            .sip_kilitli = IfDBNull(dr("sip_kilitli"), 0)
            .sip_degisti = IfDBNull(dr("sip_degisti"), 0)
            .sip_checksum = IfDBNull(dr("sip_checksum"), 0)
            .sip_create_user = IfDBNull(dr("sip_create_user"), 0)
            ' Null dates fall back to 1 January 1900, and every date column below uses that same
            ' fallback.
            .sip_create_date = IfDBNull(dr("sip_create_date"), DateSerial(1900, 1, 1))
            .sip_lastup_user = IfDBNull(dr("sip_lastup_user"), 0)
            .sip_lastup_date = IfDBNull(dr("sip_lastup_date"), DateSerial(1900, 1, 1))
            ' Text columns fall back to an empty string, so these fields never receive a database
            ' null.
            .sip_special1 = IfDBNull(dr("sip_special1"), "")
            .sip_special2 = IfDBNull(dr("sip_special2"), "")
            .sip_special3 = IfDBNull(dr("sip_special3"), "")
            .sip_firmano = IfDBNull(dr("sip_firmano"), 0)
            .sip_subeno = IfDBNull(dr("sip_subeno"), 0)
            .sip_tarih = IfDBNull(dr("sip_tarih"), DateSerial(1900, 1, 1))
            .sip_teslim_tarih = IfDBNull(dr("sip_teslim_tarih"), DateSerial(1900, 1, 1))
            .sip_tip = IfDBNull(dr("sip_tip"), 0)
            .sip_cins = IfDBNull(dr("sip_cins"), 0)
            .sip_evrakno_seri = IfDBNull(dr("sip_evrakno_seri"), "")
            .sip_evrakno_sira = IfDBNull(dr("sip_evrakno_sira"), 0)
            .sip_satirno = IfDBNull(dr("sip_satirno"), 0)
            .sip_belgeno = IfDBNull(dr("sip_belgeno"), "")
            .sip_belge_tarih = IfDBNull(dr("sip_belge_tarih"), DateSerial(1900, 1, 1))
            .sip_satici_kod = IfDBNull(dr("sip_satici_kod"), "")
            .sip_musteri_kod = IfDBNull(dr("sip_musteri_kod"), "")
            .sip_stok_kod = IfDBNull(dr("sip_stok_kod"), "")
            .sip_b_fiyat = IfDBNull(dr("sip_b_fiyat"), 0)
            .sip_miktar = IfDBNull(dr("sip_miktar"), 0)
            .sip_birim_pntr = IfDBNull(dr("sip_birim_pntr"), 0)
            .sip_teslim_miktar = IfDBNull(dr("sip_teslim_miktar"), 0)
            .sip_tutar = IfDBNull(dr("sip_tutar"), 0)
            ' These underscored discount columns are read separately from the sip_iskonto1 to
            ' sip_iskonto6 columns further down. Both sets must exist in the result set.
            .sip_iskonto_1 = IfDBNull(dr("sip_iskonto_1"), 0)
            .sip_iskonto_2 = IfDBNull(dr("sip_iskonto_2"), 0)
            .sip_iskonto_3 = IfDBNull(dr("sip_iskonto_3"), 0)
            .sip_iskonto_4 = IfDBNull(dr("sip_iskonto_4"), 0)
            .sip_iskonto_5 = IfDBNull(dr("sip_iskonto_5"), 0)
            .sip_iskonto_6 = IfDBNull(dr("sip_iskonto_6"), 0)
            .sip_masraf_1 = IfDBNull(dr("sip_masraf_1"), 0)
            .sip_masraf_2 = IfDBNull(dr("sip_masraf_2"), 0)
            .sip_masraf_3 = IfDBNull(dr("sip_masraf_3"), 0)
            .sip_masraf_4 = IfDBNull(dr("sip_masraf_4"), 0)
            .sip_vergi_pntr = IfDBNull(dr("sip_vergi_pntr"), 0)
            .sip_vergi = IfDBNull(dr("sip_vergi"), 0)
            .sip_masvergi_pntr = IfDBNull(dr("sip_masvergi_pntr"), 0)
            .sip_masvergi = IfDBNull(dr("sip_masvergi"), 0)
            .sip_opno = IfDBNull(dr("sip_opno"), 0)
            .sip_aciklama = IfDBNull(dr("sip_aciklama"), "")
            .sip_depono = IfDBNull(dr("sip_depono"), 0)
            .sip_OnaylayanKulNo = IfDBNull(dr("sip_OnaylayanKulNo"), 0)
            .sip_vergisiz_fl = IfDBNull(dr("sip_vergisiz_fl"), 0)
            .sip_kapat_fl = IfDBNull(dr("sip_kapat_fl"), 0)
            .sip_cari_sormerk = IfDBNull(dr("sip_cari_sormerk"), "")
            .sip_stok_sormerk = IfDBNull(dr("sip_stok_sormerk"), "")
            .sip_doviz_cinsi = IfDBNull(dr("sip_doviz_cinsi"), 0)
            .sip_doviz_kuru = IfDBNull(dr("sip_doviz_kuru"), 0)
            .sip_alt_doviz_kuru = IfDBNull(dr("sip_alt_doviz_kuru"), 0)
            .sip_adresno = IfDBNull(dr("sip_adresno"), 0)
            .sip_teslimturu = IfDBNull(dr("sip_teslimturu"), "")
            .sip_cagrilabilir_fl = IfDBNull(dr("sip_cagrilabilir_fl"), 0)
            .sip_prosiprecDbId = IfDBNull(dr("sip_prosiprecDbId"), 0)
            .sip_prosiprecrecI = IfDBNull(dr("sip_prosiprecrecI"), 0)
            ' This is a second, distinct set of discount and expense columns, each read by its own
            ' name.
            .sip_iskonto1 = IfDBNull(dr("sip_iskonto1"), 0)
            .sip_iskonto2 = IfDBNull(dr("sip_iskonto2"), 0)
            .sip_iskonto3 = IfDBNull(dr("sip_iskonto3"), 0)
            .sip_iskonto4 = IfDBNull(dr("sip_iskonto4"), 0)
            .sip_iskonto5 = IfDBNull(dr("sip_iskonto5"), 0)
            .sip_iskonto6 = IfDBNull(dr("sip_iskonto6"), 0)
            .sip_masraf1 = IfDBNull(dr("sip_masraf1"), 0)
            .sip_masraf2 = IfDBNull(dr("sip_masraf2"), 0)
            .sip_masraf3 = IfDBNull(dr("sip_masraf3"), 0)
            .sip_masraf4 = IfDBNull(dr("sip_masraf4"), 0)
            ' The sip_isk and sip_mas columns are yet another separate group, each falling back to
            ' 0 on null.
            .sip_isk1 = IfDBNull(dr("sip_isk1"), 0)
            .sip_isk2 = IfDBNull(dr("sip_isk2"), 0)
            .sip_isk3 = IfDBNull(dr("sip_isk3"), 0)
            .sip_isk4 = IfDBNull(dr("sip_isk4"), 0)
            .sip_isk5 = IfDBNull(dr("sip_isk5"), 0)
            .sip_isk6 = IfDBNull(dr("sip_isk6"), 0)
            .sip_mas1 = IfDBNull(dr("sip_mas1"), 0)
            .sip_mas2 = IfDBNull(dr("sip_mas2"), 0)
            .sip_mas3 = IfDBNull(dr("sip_mas3"), 0)
            .sip_mas4 = IfDBNull(dr("sip_mas4"), 0)
            .sip_aciklama2 = IfDBNull(dr("sip_aciklama2"), "")
            .sip_Exp_Imp_Kodu = IfDBNull(dr("sip_Exp_Imp_Kodu"), "")
            .sip_kar_orani = IfDBNull(dr("sip_kar_orani"), 0)
            .sip_durumu = IfDBNull(dr("sip_durumu"), 0)
            .sip_stalRecId_DBCno = IfDBNull(dr("sip_stalRecId_DBCno"), 0)
            .sip_stalRecId_RECno = IfDBNull(dr("sip_stalRecId_RECno"), 0)
            .sip_planlananmiktar = IfDBNull(dr("sip_planlananmiktar"), 0)
            .sip_teklifRecId_DBCno = IfDBNull(dr("sip_teklifRecId_DBCno"), 0)
            .sip_teklifRecId_RECno = IfDBNull(dr("sip_teklifRecId_RECno"), 0)
            .sip_parti_kodu = IfDBNull(dr("sip_parti_kodu"), "")
            ' The lot number takes a numeric fallback of 0, while the lot code just above it falls
            ' back to an empty string.
            .sip_lot_no = IfDBNull(dr("sip_lot_no"), 0)
            .sip_projekodu = IfDBNull(dr("sip_projekodu"), "")
            .sip_fiyat_liste_no = IfDBNull(dr("sip_fiyat_liste_no"), 0)
            .sip_Otv_Pntr = IfDBNull(dr("sip_Otv_Pntr"), 0)
            .sip_Otv_Vergi = IfDBNull(dr("sip_Otv_Vergi"), 0)
            .sip_otvtutari = IfDBNull(dr("sip_otvtutari"), 0)
            ' This is the last column copied. Any column added to the query is ignored unless it
            ' gets its own assignment here.
            .sip_OtvVergisiz_Fl = IfDBNull(dr("sip_OtvVergisiz_Fl"), 0)

        End With

    End Sub

#End Region

End Class

''' <summary>
''' Holds one payment-plan entry as three public fields, with no validation and no link to the
''' reader code above.
''' </summary>
Public Class clsSiparisOdemePlani

    ''' <summary>
    ''' The description string stays Nothing until it is assigned.
    ''' </summary>
    Public sAciklama As String
    ''' <summary>
    ''' The due date holds the Date default until it is set.
    ''' </summary>
    Public dtVade As Date
    ''' <summary>
    ''' The amount is a Double and starts at 0.
    ''' </summary>
    Public mTutar As Double

End Class
