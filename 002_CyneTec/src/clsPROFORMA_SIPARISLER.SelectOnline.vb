' Loads one PROFORMA_SIPARISLER row into this object's fields, using the value already held in
' pro_RECno as the key. Select_Online uses the shared dbConn. If dbConn is not open yet, it opens
' it through CyneTec.StartDBConn and later closes it through CyneTec.StopDBConn, so a connection
' the caller already opened stays open for the caller's next commands. Each selected column is
' copied into the field of the same name, with a per-column fallback passed to
' modUtility.IfDBNull. The result says whether the query ran, not whether a row was found.
Partial Public Class clsPROFORMA_SIPARISLER
#Region "Select SQL Statements"
    ''' <summary>
    ''' Set pro_RECno before calling. Returns False only when the connection cannot be opened.
    ''' Returns True after a successful query, even if no row matched. A database error raised by
    ''' the query propagates to the caller instead of producing False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbComm As New SqlClient.SqlCommand
        Dim dbRead As SqlClient.SqlDataReader = Nothing
        Dim bMyReturn As Boolean = False

        ' Records whether the caller had already opened dbConn. The Finally block reads it so this
        ' method closes only a connection it opened itself.
        Dim bPreOpened As Boolean

        If dbConn.State <> ConnectionState.Open Then
            bPreOpened = False
            ' On failure the user sees a message box and Exit Function returns False, the
            ' function's default value. This happens before the Try block, so there is no reader
            ' or connection to clean up here.
            If CyneTec.StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bPreOpened = True
        End If

        ' The command is bound to the shared connection, so other code that uses dbConn during
        ' this call shares it with the open reader.
        dbComm.Connection = dbConn
        ' Every column named here is read back by name below. Removing a column from this list but
        ' not from the assignments makes Item fail at run time. Adding a column has no effect
        ' until a matching assignment is added.
        dbComm.CommandText = "SELECT pro_RECno, pro_RECid_DBCno," & _
        "pro_RECid_RECno,pro_SpecRecNo,pro_iptal,pro_fileid,pro_hidden,pro_kilitli, pro_degisti,pro_checksum,pro_create_user,pro_create_date,pro_lastup_user,pro_lastup_date,pro_special1, pro_special2,pro_special3,pro_firmano,pro_subeno,pro_tarihi,pro_testarihi,pro_tipi, pro_cinsi,pro_evrakno_seri,pro_evrakno_sira,pro_satirno,pro_belge_no,pro_belge_tarihi,pro_saticikodu, pro_mustkodu,pro_stokkodu,pro_bfiyati,pro_miktar,pro_birim_pntr,pro_tesmiktari,pro_tutari, pro_iskonto1,pro_iskonto2,pro_iskonto3,pro_iskonto4,pro_iskonto5,pro_iskonto6,pro_masraf1, pro_masraf2,pro_masraf3,pro_masraf4,pro_vergipntr,pro_vergi,pro_masrafvergipntr,pro_masrafvergi, pro_opno,pro_aciklama,pro_depono,pro_onaylayanKul_no,pro_vergisiz,pro_kapat,pro_cari_sormerk, pro_stok_sormerk,pro_dovizcinsi,pro_dovizkuru,pro_altdovizkuru,pro_adresno,pro_teslimturu,pro_cagrilabilir_fl, pro_sipDbID,pro_sipRecID,pro_isk_mas_1,pro_isk_mas_2,pro_isk_mas_3,pro_isk_mas_4,pro_isk_mas_5, pro_isk_mas_6,pro_isk_mas_7,pro_isk_mas_8,pro_isk_mas_9,pro_isk_mas_10,pro_sat_isk_mas1,pro_sat_isk_mas2, pro_sat_isk_mas3,pro_sat_isk_mas4,pro_sat_isk_mas5,pro_sat_isk_mas6,pro_sat_isk_mas7,pro_sat_isk_mas8,pro_sat_isk_mas9, pro_sat_isk_mas10,pro_aciklama2,pro_Exp_Imp_Kodu,pro_karoani,pro_durumu,pro_stalRecId_DBCno,pro_stalRecId_RECno, pro_planlananmiktar,pro_teklifRecId_DBCno,pro_teklifRecId_RECno,pro_parti_kodu,pro_lot_no,pro_projekodu,pro_fiyat_liste_no, pro_Otv_Pntr,pro_Otv_Vergi,pro_otvtutari,pro_OtvVergisiz_Fl,pro_paket_kod FROM PROFORMA_SIPARISLER WHERE pro_RECno = @pro_RECno"
        ' The key goes in as a parameter rather than being concatenated into the SQL text.
        ' AddWithValue takes the SQL type from the current .NET type and value of pro_RECno.
        dbComm.Parameters.AddWithValue("@pro_RECno", pro_RECno)
        ' There is no Catch block, so query and conversion errors reach the caller. The Finally
        ' block still closes the reader and, when needed, the connection.
        Try
        dbRead = dbComm.ExecuteReader
        ' Only the first returned row is used. If no row matches, every field keeps its previous
        ' value, including pro_RECno, and the method still returns True. Callers therefore cannot
        ' tell a miss from a hit by the return value.
        If dbRead.Read Then
            ' Each assignment passes the column value and a fallback to modUtility.IfDBNull. The
            ' fallback is 0 for most columns, an empty string for the code and text columns, and
            ' DateSerial(1900, 1, 1) for the date columns. Changing a column's type means changing
            ' its fallback here as well.
            pro_RECno = modUtility.IfDBNull(dbRead.Item("pro_RECno"), 0)
            pro_RECid_DBCno = modUtility.IfDBNull(dbRead.Item("pro_RECid_DBCno"), 0)
            pro_RECid_RECno = modUtility.IfDBNull(dbRead.Item("pro_RECid_RECno"), 0)
            pro_SpecRecNo = modUtility.IfDBNull(dbRead.Item("pro_SpecRecNo"), 0)
            pro_iptal = modUtility.IfDBNull(dbRead.Item("pro_iptal"), 0)
            pro_fileid = modUtility.IfDBNull(dbRead.Item("pro_fileid"), 0)
            pro_hidden = modUtility.IfDBNull(dbRead.Item("pro_hidden"), 0)
            pro_kilitli = modUtility.IfDBNull(dbRead.Item("pro_kilitli"), 0)
            pro_degisti = modUtility.IfDBNull(dbRead.Item("pro_degisti"), 0)
            pro_checksum = modUtility.IfDBNull(dbRead.Item("pro_checksum"), 0)
            pro_create_user = modUtility.IfDBNull(dbRead.Item("pro_create_user"), 0)
            ' DateSerial(1900, 1, 1) builds 1 January 1900, which is the date fallback used for
            ' all four date columns read here.
            pro_create_date = modUtility.IfDBNull(dbRead.Item("pro_create_date"), DateSerial(1900, 1, 1))
            pro_lastup_user = modUtility.IfDBNull(dbRead.Item("pro_lastup_user"), 0)
            pro_lastup_date = modUtility.IfDBNull(dbRead.Item("pro_lastup_date"), DateSerial(1900, 1, 1))
            pro_special1 = modUtility.IfDBNull(dbRead.Item("pro_special1"), "")
            pro_special2 = modUtility.IfDBNull(dbRead.Item("pro_special2"), "")
            pro_special3 = modUtility.IfDBNull(dbRead.Item("pro_special3"), "")
            pro_firmano = modUtility.IfDBNull(dbRead.Item("pro_firmano"), 0)
            pro_subeno = modUtility.IfDBNull(dbRead.Item("pro_subeno"), 0)
            pro_tarihi = modUtility.IfDBNull(dbRead.Item("pro_tarihi"), DateSerial(1900, 1, 1))
            pro_testarihi = modUtility.IfDBNull(dbRead.Item("pro_testarihi"), DateSerial(1900, 1, 1))
            pro_tipi = modUtility.IfDBNull(dbRead.Item("pro_tipi"), 0)
            pro_cinsi = modUtility.IfDBNull(dbRead.Item("pro_cinsi"), 0)
            pro_evrakno_seri = modUtility.IfDBNull(dbRead.Item("pro_evrakno_seri"), "")
            pro_evrakno_sira = modUtility.IfDBNull(dbRead.Item("pro_evrakno_sira"), 0)
            pro_satirno = modUtility.IfDBNull(dbRead.Item("pro_satirno"), 0)
            pro_belge_no = modUtility.IfDBNull(dbRead.Item("pro_belge_no"), "")
            pro_belge_tarihi = modUtility.IfDBNull(dbRead.Item("pro_belge_tarihi"), DateSerial(1900, 1, 1))
            pro_saticikodu = modUtility.IfDBNull(dbRead.Item("pro_saticikodu"), "")
            pro_mustkodu = modUtility.IfDBNull(dbRead.Item("pro_mustkodu"), "")
            pro_stokkodu = modUtility.IfDBNull(dbRead.Item("pro_stokkodu"), "")
            ' Price, quantity, amount, discount and expense columns fall back to the integer 0.
            ' That 0 is then converted to whatever numeric type the target field has.
            pro_bfiyati = modUtility.IfDBNull(dbRead.Item("pro_bfiyati"), 0)
            pro_miktar = modUtility.IfDBNull(dbRead.Item("pro_miktar"), 0)
            pro_birim_pntr = modUtility.IfDBNull(dbRead.Item("pro_birim_pntr"), 0)
            pro_tesmiktari = modUtility.IfDBNull(dbRead.Item("pro_tesmiktari"), 0)
            pro_tutari = modUtility.IfDBNull(dbRead.Item("pro_tutari"), 0)
            pro_iskonto1 = modUtility.IfDBNull(dbRead.Item("pro_iskonto1"), 0)
            pro_iskonto2 = modUtility.IfDBNull(dbRead.Item("pro_iskonto2"), 0)
            pro_iskonto3 = modUtility.IfDBNull(dbRead.Item("pro_iskonto3"), 0)
            pro_iskonto4 = modUtility.IfDBNull(dbRead.Item("pro_iskonto4"), 0)
            pro_iskonto5 = modUtility.IfDBNull(dbRead.Item("pro_iskonto5"), 0)
            pro_iskonto6 = modUtility.IfDBNull(dbRead.Item("pro_iskonto6"), 0)
            pro_masraf1 = modUtility.IfDBNull(dbRead.Item("pro_masraf1"), 0)
            pro_masraf2 = modUtility.IfDBNull(dbRead.Item("pro_masraf2"), 0)
            pro_masraf3 = modUtility.IfDBNull(dbRead.Item("pro_masraf3"), 0)
            pro_masraf4 = modUtility.IfDBNull(dbRead.Item("pro_masraf4"), 0)
            pro_vergipntr = modUtility.IfDBNull(dbRead.Item("pro_vergipntr"), 0)
            pro_vergi = modUtility.IfDBNull(dbRead.Item("pro_vergi"), 0)
            pro_masrafvergipntr = modUtility.IfDBNull(dbRead.Item("pro_masrafvergipntr"), 0)
            pro_masrafvergi = modUtility.IfDBNull(dbRead.Item("pro_masrafvergi"), 0)
            pro_opno = modUtility.IfDBNull(dbRead.Item("pro_opno"), 0)
            pro_aciklama = modUtility.IfDBNull(dbRead.Item("pro_aciklama"), "")
            pro_depono = modUtility.IfDBNull(dbRead.Item("pro_depono"), 0)
            pro_onaylayanKul_no = modUtility.IfDBNull(dbRead.Item("pro_onaylayanKul_no"), 0)
            pro_vergisiz = modUtility.IfDBNull(dbRead.Item("pro_vergisiz"), 0)
            pro_kapat = modUtility.IfDBNull(dbRead.Item("pro_kapat"), 0)
            pro_cari_sormerk = modUtility.IfDBNull(dbRead.Item("pro_cari_sormerk"), "")
            pro_stok_sormerk = modUtility.IfDBNull(dbRead.Item("pro_stok_sormerk"), "")
            pro_dovizcinsi = modUtility.IfDBNull(dbRead.Item("pro_dovizcinsi"), 0)
            pro_dovizkuru = modUtility.IfDBNull(dbRead.Item("pro_dovizkuru"), 0)
            pro_altdovizkuru = modUtility.IfDBNull(dbRead.Item("pro_altdovizkuru"), 0)
            pro_adresno = modUtility.IfDBNull(dbRead.Item("pro_adresno"), 0)
            pro_teslimturu = modUtility.IfDBNull(dbRead.Item("pro_teslimturu"), "")
            pro_cagrilabilir_fl = modUtility.IfDBNull(dbRead.Item("pro_cagrilabilir_fl"), 0)
            pro_sipDbID = modUtility.IfDBNull(dbRead.Item("pro_sipDbID"), 0)
            pro_sipRecID = modUtility.IfDBNull(dbRead.Item("pro_sipRecID"), 0)
            pro_isk_mas_1 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_1"), 0)
            pro_isk_mas_2 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_2"), 0)
            pro_isk_mas_3 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_3"), 0)
            pro_isk_mas_4 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_4"), 0)
            pro_isk_mas_5 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_5"), 0)
            pro_isk_mas_6 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_6"), 0)
            pro_isk_mas_7 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_7"), 0)
            pro_isk_mas_8 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_8"), 0)
            pro_isk_mas_9 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_9"), 0)
            pro_isk_mas_10 = modUtility.IfDBNull(dbRead.Item("pro_isk_mas_10"), 0)
            pro_sat_isk_mas1 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas1"), 0)
            pro_sat_isk_mas2 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas2"), 0)
            pro_sat_isk_mas3 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas3"), 0)
            pro_sat_isk_mas4 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas4"), 0)
            pro_sat_isk_mas5 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas5"), 0)
            pro_sat_isk_mas6 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas6"), 0)
            pro_sat_isk_mas7 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas7"), 0)
            pro_sat_isk_mas8 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas8"), 0)
            pro_sat_isk_mas9 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas9"), 0)
            pro_sat_isk_mas10 = modUtility.IfDBNull(dbRead.Item("pro_sat_isk_mas10"), 0)
            pro_aciklama2 = modUtility.IfDBNull(dbRead.Item("pro_aciklama2"), "")
            pro_Exp_Imp_Kodu = modUtility.IfDBNull(dbRead.Item("pro_Exp_Imp_Kodu"), "")
            pro_karoani = modUtility.IfDBNull(dbRead.Item("pro_karoani"), 0)
            pro_durumu = modUtility.IfDBNull(dbRead.Item("pro_durumu"), 0)
            pro_stalRecId_DBCno = modUtility.IfDBNull(dbRead.Item("pro_stalRecId_DBCno"), 0)
            pro_stalRecId_RECno = modUtility.IfDBNull(dbRead.Item("pro_stalRecId_RECno"), 0)
            pro_planlananmiktar = modUtility.IfDBNull(dbRead.Item("pro_planlananmiktar"), 0)
            pro_teklifRecId_DBCno = modUtility.IfDBNull(dbRead.Item("pro_teklifRecId_DBCno"), 0)
            pro_teklifRecId_RECno = modUtility.IfDBNull(dbRead.Item("pro_teklifRecId_RECno"), 0)
            pro_parti_kodu = modUtility.IfDBNull(dbRead.Item("pro_parti_kodu"), "")
            ' pro_lot_no falls back to 0, while the neighbouring pro_parti_kodu falls back to an
            ' empty string. Each fallback follows its own column, not the column's position in the
            ' list.
            pro_lot_no = modUtility.IfDBNull(dbRead.Item("pro_lot_no"), 0)
            pro_projekodu = modUtility.IfDBNull(dbRead.Item("pro_projekodu"), "")
            pro_fiyat_liste_no = modUtility.IfDBNull(dbRead.Item("pro_fiyat_liste_no"), 0)
            pro_Otv_Pntr = modUtility.IfDBNull(dbRead.Item("pro_Otv_Pntr"), 0)
            pro_Otv_Vergi = modUtility.IfDBNull(dbRead.Item("pro_Otv_Vergi"), 0)
            pro_otvtutari = modUtility.IfDBNull(dbRead.Item("pro_otvtutari"), 0)
            pro_OtvVergisiz_Fl = modUtility.IfDBNull(dbRead.Item("pro_OtvVergisiz_Fl"), 0)
            pro_paket_kod = modUtility.IfDBNull(dbRead.Item("pro_paket_kod"), "")
        End If
        ' This line is reached only when the reader ran without throwing, whether or not a row was
        ' found.
        bMyReturn = True
        Finally
        ' The reader is closed before the connection is stopped, because an open reader keeps the
        ' connection busy. The check for Nothing covers the case where ExecuteReader threw before
        ' assigning dbRead.
        If dbRead IsNot Nothing Then dbRead.Close()
        ' The connection is closed only when this call opened it. A connection the caller opened
        ' beforehand stays open, matching the state the caller expects.
        If bPreOpened = False Then CyneTec.StopDBConn()
        End Try

        ' False is returned only if bMyReturn was never set. On the paths shown that cannot
        ' happen: an exception skips this Return entirely, and the failed-connection path leaves
        ' through Exit Function.
        Return bMyReturn
    End Function
#End Region
End Class
