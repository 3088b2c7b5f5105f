' Loads one PROFORMA_SIPARISLER row from the local SQL Server Compact database into this object's
' own properties, using the object's current pro_RECno as the key. Select_Local runs a
' parameterized query on the shared dbConnCE connection and reads the result with a data reader.
' Each column is copied into the property of the same name, and all but bTransfer pass through
' IfDBNull with a fallback suited to the field's kind. The reader and command are then released.
' Before the call, the caller must open dbConnCE and set pro_RECno.
Imports System.Data.SqlServerCe

Partial Public Class clsPROFORMA_SIPARISLER

    ''' <summary>
    ''' Returns False only when dbConnCE is not open. Returns True once the reader has been closed,
    ''' whether or not a row matched, so True means the query ran, not that a record was found.
    ''' Exceptions from the query or from reading columns go to the caller instead of producing
    ''' False.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim m_cmd As New SqlCeCommand
        Dim m_ReturnRow As SqlCeDataReader
        ' Sets the result to False first, so the early exit below returns False without assigning
        ' again.
        Select_Local = False

        ' The method never opens the connection itself. It depends on the shared dbConnCE, which
        ' is opened elsewhere.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        m_cmd.Connection = dbConnCE

        'PROFORMA_SIPARISLER TABLOSUNDAN tek satır okunur
        'WHERE pro_RECno=.....(Seçilmiş bir değerle)
        m_cmd.CommandText = "SELECT * FROM PROFORMA_SIPARISLER WHERE pro_RECno = @pro_RECno"
        ' The key comes from this object's pro_RECno, so that property must hold the wanted key
        ' before the call. For example, pro_RECno = 42 selects only rows whose pro_RECno column is
        ' 42.
        m_cmd.Parameters.AddWithValue("@pro_RECno", pro_RECno)
        ' ExecuteReader is called before the Try block. If it throws, the Finally block below does
        ' not run for this call.
        m_ReturnRow = m_cmd.ExecuteReader
        Try

        ' Only the first returned row is read. If nothing matches, no property is assigned and
        ' every field keeps whatever value it held before the call.
        If m_ReturnRow.Read = True Then
            ' Integer, flag and numeric columns use 0 as the fallback. This column is also written
            ' back into pro_RECno, the same property that supplied the query parameter.
            Me.pro_RECno = IfDBNull(m_ReturnRow("pro_RECno"), 0)
            Me.pro_RECid_DBCno = IfDBNull(m_ReturnRow("pro_RECid_DBCno"), 0)
            Me.pro_RECid_RECno = IfDBNull(m_ReturnRow("pro_RECid_RECno"), 0)
            Me.pro_SpecRecNo = IfDBNull(m_ReturnRow("pro_SpecRecNo"), 0)
            Me.pro_iptal = IfDBNull(m_ReturnRow("pro_iptal"), 0)
            Me.pro_fileid = IfDBNull(m_ReturnRow("pro_fileid"), 0)
            Me.pro_hidden = IfDBNull(m_ReturnRow("pro_hidden"), 0)
            Me.pro_kilitli = IfDBNull(m_ReturnRow("pro_kilitli"), 0)
            Me.pro_degisti = IfDBNull(m_ReturnRow("pro_degisti"), 0)
            Me.pro_checksum = IfDBNull(m_ReturnRow("pro_checksum"), 0)
            Me.pro_create_user = IfDBNull(m_ReturnRow("pro_create_user"), 0)
            ' Date columns use DateSerial(1900, 1, 1), which is 1 January 1900, as the fallback
            ' value.
            Me.pro_create_date = IfDBNull(m_ReturnRow("pro_create_date"), DateSerial(1900, 1, 1))
            Me.pro_lastup_user = IfDBNull(m_ReturnRow("pro_lastup_user"), 0)
            Me.pro_lastup_date = IfDBNull(m_ReturnRow("pro_lastup_date"), DateSerial(1900, 1, 1))
            ' Text columns use an empty string as the fallback.
            Me.pro_special1 = IfDBNull(m_ReturnRow("pro_special1"), "")
            Me.pro_special2 = IfDBNull(m_ReturnRow("pro_special2"), "")
            Me.pro_special3 = IfDBNull(m_ReturnRow("pro_special3"), "")
            Me.pro_firmano = IfDBNull(m_ReturnRow("pro_firmano"), 0)
            Me.pro_subeno = IfDBNull(m_ReturnRow("pro_subeno"), 0)
            ' pro_tarihi and pro_testarihi share the same 1 January 1900 fallback as the audit
            ' dates above.
            Me.pro_tarihi = IfDBNull(m_ReturnRow("pro_tarihi"), DateSerial(1900, 1, 1))
            Me.pro_testarihi = IfDBNull(m_ReturnRow("pro_testarihi"), DateSerial(1900, 1, 1))
            Me.pro_tipi = IfDBNull(m_ReturnRow("pro_tipi"), 0)
            Me.pro_cinsi = IfDBNull(m_ReturnRow("pro_cinsi"), 0)
            ' The document series is text with an empty fallback, while pro_evrakno_sira on the
            ' next line is numeric with a fallback of 0.
            Me.pro_evrakno_seri = IfDBNull(m_ReturnRow("pro_evrakno_seri"), "")
            Me.pro_evrakno_sira = IfDBNull(m_ReturnRow("pro_evrakno_sira"), 0)
            Me.pro_satirno = IfDBNull(m_ReturnRow("pro_satirno"), 0)
            Me.pro_belge_no = IfDBNull(m_ReturnRow("pro_belge_no"), "")
            Me.pro_belge_tarihi = IfDBNull(m_ReturnRow("pro_belge_tarihi"), DateSerial(1900, 1, 1))
            Me.pro_saticikodu = IfDBNull(m_ReturnRow("pro_saticikodu"), "")
            Me.pro_mustkodu = IfDBNull(m_ReturnRow("pro_mustkodu"), "")
            Me.pro_stokkodu = IfDBNull(m_ReturnRow("pro_stokkodu"), "")
            Me.pro_bfiyati = IfDBNull(m_ReturnRow("pro_bfiyati"), 0)
            Me.pro_miktar = IfDBNull(m_ReturnRow("pro_miktar"), 0)
            Me.pro_birim_pntr = IfDBNull(m_ReturnRow("pro_birim_pntr"), 0)
            Me.pro_tesmiktari = IfDBNull(m_ReturnRow("pro_tesmiktari"), 0)
            Me.pro_tutari = IfDBNull(m_ReturnRow("pro_tutari"), 0)
            Me.pro_iskonto1 = IfDBNull(m_ReturnRow("pro_iskonto1"), 0)
            Me.pro_iskonto2 = IfDBNull(m_ReturnRow("pro_iskonto2"), 0)
            Me.pro_iskonto3 = IfDBNull(m_ReturnRow("pro_iskonto3"), 0)
            Me.pro_iskonto4 = IfDBNull(m_ReturnRow("pro_iskonto4"), 0)
            Me.pro_iskonto5 = IfDBNull(m_ReturnRow("pro_iskonto5"), 0)
            Me.pro_iskonto6 = IfDBNull(m_ReturnRow("pro_iskonto6"), 0)
            Me.pro_masraf1 = IfDBNull(m_ReturnRow("pro_masraf1"), 0)
            Me.pro_masraf2 = IfDBNull(m_ReturnRow("pro_masraf2"), 0)
            Me.pro_masraf3 = IfDBNull(m_ReturnRow("pro_masraf3"), 0)
            Me.pro_masraf4 = IfDBNull(m_ReturnRow("pro_masraf4"), 0)
            Me.pro_vergipntr = IfDBNull(m_ReturnRow("pro_vergipntr"), 0)
            Me.pro_vergi = IfDBNull(m_ReturnRow("pro_vergi"), 0)
            Me.pro_masrafvergipntr = IfDBNull(m_ReturnRow("pro_masrafvergipntr"), 0)
            Me.pro_masrafvergi = IfDBNull(m_ReturnRow("pro_masrafvergi"), 0)
            Me.pro_opno = IfDBNull(m_ReturnRow("pro_opno"), 0)
            Me.pro_aciklama = IfDBNull(m_ReturnRow("pro_aciklama"), "")
            Me.pro_depono = IfDBNull(m_ReturnRow("pro_depono"), 0)
            Me.pro_onaylayanKul_no = IfDBNull(m_ReturnRow("pro_onaylayanKul_no"), 0)
            Me.pro_vergisiz = IfDBNull(m_ReturnRow("pro_vergisiz"), 0)
            Me.pro_kapat = IfDBNull(m_ReturnRow("pro_kapat"), 0)
            Me.pro_cari_sormerk = IfDBNull(m_ReturnRow("pro_cari_sormerk"), "")
            Me.pro_stok_sormerk = IfDBNull(m_ReturnRow("pro_stok_sormerk"), "")
            Me.pro_dovizcinsi = IfDBNull(m_ReturnRow("pro_dovizcinsi"), 0)
            Me.pro_dovizkuru = IfDBNull(m_ReturnRow("pro_dovizkuru"), 0)
            Me.pro_altdovizkuru = IfDBNull(m_ReturnRow("pro_altdovizkuru"), 0)
            Me.pro_adresno = IfDBNull(m_ReturnRow("pro_adresno"), 0)
            Me.pro_teslimturu = IfDBNull(m_ReturnRow("pro_teslimturu"), "")
            Me.pro_cagrilabilir_fl = IfDBNull(m_ReturnRow("pro_cagrilabilir_fl"), 0)
            Me.pro_sipDbID = IfDBNull(m_ReturnRow("pro_sipDbID"), 0)
            Me.pro_sipRecID = IfDBNull(m_ReturnRow("pro_sipRecID"), 0)
            Me.pro_isk_mas_1 = IfDBNull(m_ReturnRow("pro_isk_mas_1"), 0)
            Me.pro_isk_mas_2 = IfDBNull(m_ReturnRow("pro_isk_mas_2"), 0)
            Me.pro_isk_mas_3 = IfDBNull(m_ReturnRow("pro_isk_mas_3"), 0)
            Me.pro_isk_mas_4 = IfDBNull(m_ReturnRow("pro_isk_mas_4"), 0)
            Me.pro_isk_mas_5 = IfDBNull(m_ReturnRow("pro_isk_mas_5"), 0)
            Me.pro_isk_mas_6 = IfDBNull(m_ReturnRow("pro_isk_mas_6"), 0)
            Me.pro_isk_mas_7 = IfDBNull(m_ReturnRow("pro_isk_mas_7"), 0)
            Me.pro_isk_mas_8 = IfDBNull(m_ReturnRow("pro_isk_mas_8"), 0)
            Me.pro_isk_mas_9 = IfDBNull(m_ReturnRow("pro_isk_mas_9"), 0)
            Me.pro_isk_mas_10 = IfDBNull(m_ReturnRow("pro_isk_mas_10"), 0)
            Me.pro_sat_isk_mas1 = IfDBNull(m_ReturnRow("pro_sat_isk_mas1"), 0)
            Me.pro_sat_isk_mas2 = IfDBNull(m_ReturnRow("pro_sat_isk_mas2"), 0)
            Me.pro_sat_isk_mas3 = IfDBNull(m_ReturnRow("pro_sat_isk_mas3"), 0)
            Me.pro_sat_isk_mas4 = IfDBNull(m_ReturnRow("pro_sat_isk_mas4"), 0)
            Me.pro_sat_isk_mas5 = IfDBNull(m_ReturnRow("pro_sat_isk_mas5"), 0)
            Me.pro_sat_isk_mas6 = IfDBNull(m_ReturnRow("pro_sat_isk_mas6"), 0)
            Me.pro_sat_isk_mas7 = IfDBNull(m_ReturnRow("pro_sat_isk_mas7"), 0)
            Me.pro_sat_isk_mas8 = IfDBNull(m_ReturnRow("pro_sat_isk_mas8"), 0)
            Me.pro_sat_isk_mas9 = IfDBNull(m_ReturnRow("pro_sat_isk_mas9"), 0)
            Me.pro_sat_isk_mas10 = IfDBNull(m_ReturnRow("pro_sat_isk_mas10"), 0)
            ' pro_aciklama2 is a second text column, separate from pro_aciklama above, and is read
            ' the same way with an empty-string fallback.
            Me.pro_aciklama2 = IfDBNull(m_ReturnRow("pro_aciklama2"), "")
            Me.pro_Exp_Imp_Kodu = IfDBNull(m_ReturnRow("pro_Exp_Imp_Kodu"), "")
            Me.pro_karoani = IfDBNull(m_ReturnRow("pro_karoani"), 0)
            Me.pro_durumu = IfDBNull(m_ReturnRow("pro_durumu"), 0)
            Me.pro_stalRecId_DBCno = IfDBNull(m_ReturnRow("pro_stalRecId_DBCno"), 0)
            Me.pro_stalRecId_RECno = IfDBNull(m_ReturnRow("pro_stalRecId_RECno"), 0)
            Me.pro_planlananmiktar = IfDBNull(m_ReturnRow("pro_planlananmiktar"), 0)
            Me.pro_teklifRecId_DBCno = IfDBNull(m_ReturnRow("pro_teklifRecId_DBCno"), 0)
            Me.pro_teklifRecId_RECno = IfDBNull(m_ReturnRow("pro_teklifRecId_RECno"), 0)
            Me.pro_parti_kodu = IfDBNull(m_ReturnRow("pro_parti_kodu"), "")
            Me.pro_lot_no = IfDBNull(m_ReturnRow("pro_lot_no"), 0)
            Me.pro_projekodu = IfDBNull(m_ReturnRow("pro_projekodu"), "")
            Me.pro_fiyat_liste_no = IfDBNull(m_ReturnRow("pro_fiyat_liste_no"), 0)
            Me.pro_Otv_Pntr = IfDBNull(m_ReturnRow("pro_Otv_Pntr"), 0)
            Me.pro_Otv_Vergi = IfDBNull(m_ReturnRow("pro_Otv_Vergi"), 0)
            Me.pro_otvtutari = IfDBNull(m_ReturnRow("pro_otvtutari"), 0)
            Me.pro_OtvVergisiz_Fl = IfDBNull(m_ReturnRow("pro_OtvVergisiz_Fl"), 0)
            Me.pro_paket_kod = IfDBNull(m_ReturnRow("pro_paket_kod"), "")
            ' bTransfer is the only column read without an IfDBNull fallback. Its raw reader value
            ' is assigned straight to the property.
            Me.bTransfer = m_ReturnRow("bTransfer")
        End If
        Finally

        ' Closing and disposing here runs even if a column read or conversion above throws. This
        ' releases both the reader and the command before the exception reaches the caller.
        m_ReturnRow.Close()
        m_ReturnRow.Dispose()
        m_cmd.Dispose()
        End Try

        ' This line is reached only when no exception occurred, including the case where Read
        ' found no row.
        Select_Local = True

    End Function

End Class
