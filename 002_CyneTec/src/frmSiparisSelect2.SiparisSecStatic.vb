' Loads the order picked in grSiparis into three parallel in-memory lists of order line, stock
' card and size movement objects, then closes the form with an Ok result. The selected grid row
' supplies the order's series and sequence number, which drive one joined query over SIPARISLER,
' STOKLAR and BEDEN_HAREKETLERI, sorted by line number. Two global flags choose the source: when
' both are 1 the query runs on the SQL Server connection dbConn and fills the objects straight
' from the result set. When both are 0 it runs on the SQL CE connection dbConnCE, fetches only
' record numbers and loads each object through its own Select_Local, and any other pair of flags
' is refused with a message. The lists clSIPARISLER, clSTOKLAR and clBEDEN_HAREKETLERI are
' form-level state, and code that reads them relies on index i meaning the same order line in all
' three.
Option Strict Off
Option Explicit On
Partial Public Class frmSiparisSelect2
    Inherits System.Windows.Forms.Form

#Region "SiparisSecStatic"
  ''' <summary>
  ''' Declared without an As clause and never assigning its own name, so under Option Strict Off it
  ''' returns Nothing on every path. Callers learn the outcome from Result and from whether the form
  ''' closed. Early exits leave Result untouched and the form open, so the user can pick again.
  ''' </summary>
  Private Function SiparisSecStatic()
    ' Any run-time error jumps to ProcError, which closes whichever reader was opened, releases a
    ' connection this call opened, and then shows the error number and text.
    On Error GoTo ProcError

    ' True only when this call itself opened dbConn. It decides whether StopDBConn runs on the way
    ' out, so a connection that was already open when the call started is left open for its owner.
    Dim OnlineBaglanti As Boolean = False
    Dim oBeden As clsBEDEN_HAREKETLERI
    Dim dbCmdCE As SqlServerCe.SqlCeCommand
    Dim dbCmdSQL As SqlClient.SqlCommand

    Dim oSipSevk As clsSIPARISLER
    Dim oStok As clsSTOKLAR
    Dim oStoklar As clsSTOKLAR
    Dim drowC As DataRow
    Dim dTable As New DataTable
    Dim i As Long, x As Long
    Dim dbdaReader As SqlServerCe.SqlCeDataReader
    Dim dbSQLdaReader As SqlClient.SqlDataReader
    Dim grid As DataGrid = grSiparis

    With grid
      ' With no visible rows there is nothing to select, so the call returns silently without a
      ' message and without touching the lists.
      If .VisibleRowCount <= 0 Then
        Exit Function
      End If
      Dim dgCell As DataGridCell = .CurrentCell
      ' The current cell's row number is used directly as an index into the DataTable bound to the
      ' grid, so grid rows and table rows are taken to be in the same order. For example, a
      ' current cell on grid row 3 reads dTable.Rows(3).
      x = dgCell.RowNumber
      dTable = CType(.DataSource, DataTable)
      drowC = dTable.Rows(x)
    End With

    grid = Nothing

    ' Evrak_Sira is read first so that a row without a positive sequence number is rejected before
    ' any other field or list is touched. A value of 0 or less shows the pick-an-order message and
    ' leaves the lists from the previous selection unchanged.
    Sip_EvrakSira = drowC.Item("Evrak_Sira")
    If Sip_EvrakSira <= 0 Then
      MsgBox("Lütfen sipariş seçiniz!", MsgBoxStyle.Information)
      Exit Function
    End If

    ' These form-level fields carry the chosen order's identity into the queries below and to the
    ' rest of the class after the form closes.
    Sip_EvrakSeri = drowC.Item("Evrak_Seri")
    Sip_EvrakSira = drowC.Item("Evrak_Sira")
    ' Cari_Kod is stored for the rest of the class; neither query here reads it.
    sCariKod = drowC.Item("Cari_Kod")
    dbCmdSQL = New SqlClient.SqlCommand

    OnlineBaglanti = False

    ' Placeholder instances only; both read loops replace them with a fresh object for every
    ' result row.
    oBeden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
    oStok = New clsSTOKLAR(True, False)
    oSipSevk = New clsSIPARISLER(True, False)

    ' The lists are recreated on every call, so lines from an earlier selection never mix with the
    ' new one. If a load fails partway, they hold whatever rows were read before the failure.
    clSTOKLAR = New ArrayList
    clSIPARISLER = New ArrayList
    clBEDEN_HAREKETLERI = New ArrayList

    ' Both flags must agree: 1 and 1 takes the server path, 0 and 0 takes the local path, and any
    ' mixed pair, such as 1 and 0, falls to the final Else.
    If glb_SipSevkOnlineSec = 1 And glb_OnlineStokKartlari = 1 Then

      'stok online seçilmişse
      If dbConn.State <> ConnectionState.Open Then
        ' The connection is opened only if it is not already open. A failed open aborts with a
        ' message before any query runs and before OnlineBaglanti is set.
        If StartDBConn() = False Then
          MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
          Exit Function
        Else
          ' Set only after a successful open, so cleanup later knows this call owns the
          ' connection.
          OnlineBaglanti = True
        End If
      End If

      ' One query returns every stock and order column that the loop copies, so on this path only
      ' size records need a separate reload. Both joins are LEFT OUTER, so an order line whose
      ' stock code has no card, or that has no 'P' size record, still yields a row with NULLs in
      ' those columns. The series is passed as the @EvrakSeri parameter, while the sequence number
      ' and the form's sip_tip and sip_cins values are written into the command text. Ordering by
      ' sip_satirno fixes the order of the lists.
      dbCmdSQL.Connection = dbConn
      dbCmdSQL.CommandText = "SELECT     SIPARISLER.sip_RECno, SIPARISLER.sip_miktar, SIPARISLER.sip_teslim_miktar, BEDEN_HAREKETLERI.BdnHar_HarGor," & _
             "BEDEN_HAREKETLERI.BdnHar_RECno, SIPARISLER.sip_stok_kod," & _
             "                       STOKLAR.sto_RECno, STOKLAR.sto_RECid_DBCno,STOKLAR.sto_RECid_RECno,STOKLAR.sto_SpecRECno,STOKLAR.sto_iptal,STOKLAR.sto_fileid,STOKLAR.sto_hidden,STOKLAR.sto_kilitli," &
             "STOKLAR.sto_degisti,STOKLAR.sto_checksum,STOKLAR.sto_create_user,STOKLAR.sto_create_date,STOKLAR.sto_lastup_user,STOKLAR.sto_lastup_date,STOKLAR.sto_special1," &
             "STOKLAR.sto_special2,STOKLAR.sto_special3,STOKLAR.sto_kod,STOKLAR.sto_isim,STOKLAR.sto_kisa_ismi,STOKLAR.sto_yabanci_isim,STOKLAR.sto_sat_cari_kod," &
             "STOKLAR.sto_cins,STOKLAR.sto_doviz_cinsi,STOKLAR.sto_detay_takip,STOKLAR.sto_birim1_ad,STOKLAR.sto_birim1_katsayi,STOKLAR.sto_birim1_agirlik,STOKLAR.sto_birim1_en," &
             "STOKLAR.sto_birim1_boy,STOKLAR.sto_birim1_yukseklik,STOKLAR.sto_birim1_dara,STOKLAR.sto_birim2_ad,STOKLAR.sto_birim2_katsayi,STOKLAR.sto_birim2_agirlik,STOKLAR.sto_birim2_en," &
             "STOKLAR.sto_birim2_boy,STOKLAR.sto_birim2_yukseklik,STOKLAR.sto_birim2_dara,STOKLAR.sto_birim3_ad,STOKLAR.sto_birim3_katsayi,STOKLAR.sto_birim3_agirlik,STOKLAR.sto_birim3_en," &
             "STOKLAR.sto_birim3_boy,STOKLAR.sto_birim3_yukseklik,STOKLAR.sto_birim3_dara,sto_birim4_ad,STOKLAR.sto_birim4_katsayi,STOKLAR.sto_birim4_agirlik,STOKLAR.sto_birim4_en," &
             "STOKLAR.sto_birim4_boy,STOKLAR.sto_birim4_yukseklik,STOKLAR.sto_birim4_dara,STOKLAR.sto_muh_kod,STOKLAR.sto_muh_Iade_kod,STOKLAR.sto_muh_sat_muh_kod,STOKLAR.sto_muh_satIadmuhkod," &
             "STOKLAR.sto_muh_sat_isk_kod,STOKLAR.sto_muh_aIiskmuhkod,STOKLAR.sto_muh_satmalmuhkod,STOKLAR.sto_yurtdisi_satmuhk,STOKLAR.sto_ilavemasmuhkod,STOKLAR.sto_yatirimtesmuhkod,STOKLAR.sto_depsatmuhkod," &
             "STOKLAR.sto_depsatmalmuhkod,STOKLAR.sto_bagortsatmuhkod,STOKLAR.sto_satfiyfarkmuhkod,STOKLAR.sto_karorani,STOKLAR.sto_min_stok,STOKLAR.sto_siparis_stok,STOKLAR.sto_max_stok," &
             "STOKLAR.sto_ver_sip_birim,STOKLAR.sto_al_sip_birim,STOKLAR.sto_siparis_sure,STOKLAR.sto_perakende_vergi,STOKLAR.sto_toptan_vergi,STOKLAR.sto_yer_kod,STOKLAR.sto_alternatif1," &
             "STOKLAR.sto_alternatif2,STOKLAR.sto_alternatif3,STOKLAR.sto_alternatif4,STOKLAR.sto_alternatif5,STOKLAR.sto_elk_etk_tipi,STOKLAR.sto_raf_etiketli,STOKLAR.sto_etiket_bas," &
             "STOKLAR.sto_satis_dursun,STOKLAR.sto_siparis_dursun,STOKLAR.sto_malkabul_dursun,STOKLAR.sto_malkabul_gun1,STOKLAR.sto_malkabul_gun2,STOKLAR.sto_malkabul_gun3,STOKLAR.sto_malkabul_gun4," &
             "STOKLAR.sto_malkabul_gun5,STOKLAR.sto_malkabul_gun6,STOKLAR.sto_malkabul_gun7,STOKLAR.sto_siparis_gun1,STOKLAR.sto_siparis_gun2,STOKLAR.sto_siparis_gun3,STOKLAR.sto_siparis_gun4," &
             "STOKLAR.sto_siparis_gun5,STOKLAR.sto_siparis_gun6,STOKLAR.sto_siparis_gun7,STOKLAR.sto_iskon_yapilamaz,STOKLAR.sto_tasfiyede,STOKLAR.sto_alt_grup_no,STOKLAR.sto_kategori_kodu," &
             "STOKLAR.sto_urun_sorkod,STOKLAR.sto_altgrup_kod,STOKLAR.sto_anagrup_kod,STOKLAR.sto_uretici_kodu,STOKLAR.sto_sektor_kodu,STOKLAR.sto_reyon_kodu,STOKLAR.sto_muhgrup_kodu," &
             "STOKLAR.sto_ambalaj_kodu,STOKLAR.sto_marka_kodu,STOKLAR.sto_beden_kodu,STOKLAR.sto_renk_kodu,STOKLAR.sto_model_kodu,STOKLAR.sto_sezon_kodu,STOKLAR.sto_hammadde_kodu," &
             "STOKLAR.sto_kalkon_kodu,STOKLAR.sto_paket_kodu,STOKLAR.sto_mkod_artik,STOKLAR.sto_kasa_tarti_fl,STOKLAR.sto_bedenli_takip,STOKLAR.sto_renkDetayli,STOKLAR.sto_miktarondalikli_fl," &
             "STOKLAR.sto_pasif_fl,STOKLAR.sto_eksiyedusebilir_fl,STOKLAR.sto_GtipNo,STOKLAR.sto_puan,STOKLAR.sto_komisyon_orani,STOKLAR.sto_otvuygulama,STOKLAR.sto_otvtutar," &
             "STOKLAR.sto_otvliste,STOKLAR.sto_otvbirimi,STOKLAR.sto_prim_orani,STOKLAR.sto_garanti_sure,STOKLAR.sto_iplik_Ne_no,STOKLAR.sto_standartmaliyet,STOKLAR.sto_kanban_kasa_miktari," &
             "STOKLAR.sto_oivuygulama,STOKLAR.sto_zraporu_stoku_fl,STOKLAR.sto_maxiskonto_orani,  sip_RECid_DBCno,sip_RECid_RECno,sip_SpecRECno,sip_iptal,sip_fileid,sip_hidden,sip_kilitli," &
             "sip_degisti,sip_checksum,sip_create_user,sip_create_date,sip_lastup_user,sip_lastup_date,sip_special1," &
             "sip_special2,sip_special3,sip_firmano,sip_subeno,sip_tarih,sip_teslim_tarih,sip_tip," &
             "sip_cins,sip_evrakno_seri,sip_evrakno_sira,sip_satirno,sip_belgeno,sip_belge_tarih,sip_satici_kod," &
             "sip_musteri_kod,sip_stok_kod,sip_b_fiyat,sip_miktar,sip_birim_pntr,sip_teslim_miktar,sip_tutar," &
             "sip_iskonto_1,sip_iskonto_2,sip_iskonto_3,sip_iskonto_4,sip_iskonto_5,sip_iskonto_6,sip_masraf_1," &
             "sip_masraf_2,sip_masraf_3,sip_masraf_4,sip_vergi_pntr,sip_vergi,sip_masvergi_pntr,sip_masvergi," &
             "sip_opno,sip_aciklama,sip_depono,sip_OnaylayanKulNo,sip_vergisiz_fl,sip_kapat_fl,sip_cari_sormerk," &
             "sip_stok_sormerk,sip_doviz_cinsi,sip_doviz_kuru,sip_alt_doviz_kuru,sip_adresno,sip_teslimturu,sip_cagrilabilir_fl," &
             "sip_prosiprecDbId,sip_prosiprecrecI,sip_iskonto1,sip_iskonto2,sip_iskonto3,sip_iskonto4,sip_iskonto5," &
             "sip_iskonto6,sip_masraf1,sip_masraf2,sip_masraf3,sip_masraf4,sip_isk1,sip_isk2," &
             "sip_isk3,sip_isk4,sip_isk5,sip_isk6,sip_mas1,sip_mas2,sip_mas3," &
             "sip_mas4,sip_aciklama2,sip_Exp_Imp_Kodu,sip_kar_orani,sip_durumu,sip_stalRecId_DBCno,sip_stalRecId_RECno," &
             "sip_planlananmiktar,sip_teklifRecId_DBCno,sip_teklifRecId_RECno,sip_parti_kodu,sip_lot_no,sip_projekodu,sip_fiyat_liste_no," &
             "sip_Otv_Pntr,sip_Otv_Vergi,sip_otvtutari,sip_OtvVergisiz_Fl" &
             " FROM         SIPARISLER WITH (NOLOCK) LEFT OUTER JOIN                       STOKLAR WITH (NOLOCK) ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod " &
             "LEFT OUTER JOIN                       BEDEN_HAREKETLERI WITH (NOLOCK) ON SIPARISLER.sip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND " &
             "BEDEN_HAREKETLERI.BdnHar_Tipi = 'P' " &
             "WHERE     (SIPARISLER.sip_evrakno_seri = @EvrakSeri) AND " &
             "(SIPARISLER.sip_evrakno_sira = " & Sip_EvrakSira & ") " &
             " AND (SIPARISLER.sip_tip=" & sip_tip & ") AND (SIPARISLER.sip_cins=" & sip_cins & ") ORDER BY SIPARISLER.sip_satirno "
      ' The parameter name must match @EvrakSeri in the command text above.
      dbCmdSQL.Parameters.AddWithValue("@EvrakSeri", Sip_EvrakSeri)

      dbSQLdaReader = dbCmdSQL.ExecuteReader
      While dbSQLdaReader.Read
        ' A new object per row keeps each list entry distinct. Adding one reused instance would
        ' leave every entry showing the last row.
        oBeden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        ' BdnHar_RECno is set only when the joined size record exists. A NULL from the outer join
        ' becomes 0 through IfDBNull, the field keeps the constructor's value, and only entries
        ' with a positive number are reloaded later.
        If IfDBNull(dbSQLdaReader.Item("BdnHar_RECno"), 0) > 0 Then
          oBeden.BdnHar_RECno = IfDBNull(dbSQLdaReader.Item("BdnHar_RECno"), 0)
        End If
        clBEDEN_HAREKETLERI.Add(oBeden)
        ' Every stock column is copied through IfDBNull, so a missing card, which arrives as NULLs
        ' from the outer join, produces an object with zeroed or empty fields instead of raising
        ' an error.
        oStok = New clsSTOKLAR(True, False)
        oStok.sto_RECno = IfDBNull(dbSQLdaReader.Item("sto_RECno"), 0)
        oStok.sto_RECid_DBCno = IfDBNull(dbSQLdaReader.Item("sto_RECid_DBCno"), 0)
        oStok.sto_RECid_RECno = IfDBNull(dbSQLdaReader.Item("sto_RECid_RECno"), 0)
        oStok.sto_SpecRECno = IfDBNull(dbSQLdaReader.Item("sto_SpecRECno"), 0)
        oStok.sto_iptal = IfDBNull(dbSQLdaReader.Item("sto_iptal"), 0)
        oStok.sto_fileid = IfDBNull(dbSQLdaReader.Item("sto_fileid"), 0)
        oStok.sto_hidden = IfDBNull(dbSQLdaReader.Item("sto_hidden"), 0)
        oStok.sto_kilitli = IfDBNull(dbSQLdaReader.Item("sto_kilitli"), 0)
        oStok.sto_degisti = IfDBNull(dbSQLdaReader.Item("sto_degisti"), 0)
        oStok.sto_checksum = IfDBNull(dbSQLdaReader.Item("sto_checksum"), 0)
        oStok.sto_create_user = IfDBNull(dbSQLdaReader.Item("sto_create_user"), 0)
        oStok.sto_create_date = IfDBNull(dbSQLdaReader.Item("sto_create_date"), 0)
        oStok.sto_lastup_user = IfDBNull(dbSQLdaReader.Item("sto_lastup_user"), 0)
        oStok.sto_lastup_date = IfDBNull(dbSQLdaReader.Item("sto_lastup_date"), 0)
        ' Text columns such as these fall back to an empty string when NULL.
        oStok.sto_special1 = IfDBNull(dbSQLdaReader.Item("sto_special1"), "")
        oStok.sto_special2 = IfDBNull(dbSQLdaReader.Item("sto_special2"), "")
        oStok.sto_special3 = IfDBNull(dbSQLdaReader.Item("sto_special3"), "")
        oStok.sto_kod = IfDBNull(dbSQLdaReader.Item("sto_kod"), "")
        oStok.sto_isim = IfDBNull(dbSQLdaReader.Item("sto_isim"), "")
        oStok.sto_kisa_ismi = IfDBNull(dbSQLdaReader.Item("sto_kisa_ismi"), "")
        oStok.sto_yabanci_isim = IfDBNull(dbSQLdaReader.Item("sto_yabanci_isim"), "")
        oStok.sto_sat_cari_kod = IfDBNull(dbSQLdaReader.Item("sto_sat_cari_kod"), "")
        oStok.sto_cins = IfDBNull(dbSQLdaReader.Item("sto_cins"), 0)
        oStok.sto_doviz_cinsi = IfDBNull(dbSQLdaReader.Item("sto_doviz_cinsi"), 0)
        oStok.sto_detay_takip = IfDBNull(dbSQLdaReader.Item("sto_detay_takip"), 0)
        oStok.sto_birim1_ad = IfDBNull(dbSQLdaReader.Item("sto_birim1_ad"), "")
        oStok.sto_birim1_katsayi = IfDBNull(dbSQLdaReader.Item("sto_birim1_katsayi"), 0)
        oStok.sto_birim1_agirlik = IfDBNull(dbSQLdaReader.Item("sto_birim1_agirlik"), 0)
        oStok.sto_birim1_en = IfDBNull(dbSQLdaReader.Item("sto_birim1_en"), 0)
        oStok.sto_birim1_boy = IfDBNull(dbSQLdaReader.Item("sto_birim1_boy"), 0)
        oStok.sto_birim1_yukseklik = IfDBNull(dbSQLdaReader.Item("sto_birim1_yukseklik"), 0)
        oStok.sto_birim1_dara = IfDBNull(dbSQLdaReader.Item("sto_birim1_dara"), 0)
        oStok.sto_birim2_ad = IfDBNull(dbSQLdaReader.Item("sto_birim2_ad"), "")
        oStok.sto_birim2_katsayi = IfDBNull(dbSQLdaReader.Item("sto_birim2_katsayi"), 0)
        oStok.sto_birim2_agirlik = IfDBNull(dbSQLdaReader.Item("sto_birim2_agirlik"), 0)
        oStok.sto_birim2_en = IfDBNull(dbSQLdaReader.Item("sto_birim2_en"), 0)
        oStok.sto_birim2_boy = IfDBNull(dbSQLdaReader.Item("sto_birim2_boy"), 0)
        oStok.sto_birim2_yukseklik = IfDBNull(dbSQLdaReader.Item("sto_birim2_yukseklik"), 0)
        oStok.sto_birim2_dara = IfDBNull(dbSQLdaReader.Item("sto_birim2_dara"), 0)
        oStok.sto_birim3_ad = IfDBNull(dbSQLdaReader.Item("sto_birim3_ad"), "")
        oStok.sto_birim3_katsayi = IfDBNull(dbSQLdaReader.Item("sto_birim3_katsayi"), 0)
        oStok.sto_birim3_agirlik = IfDBNull(dbSQLdaReader.Item("sto_birim3_agirlik"), 0)
        oStok.sto_birim3_en = IfDBNull(dbSQLdaReader.Item("sto_birim3_en"), 0)
        oStok.sto_birim3_boy = IfDBNull(dbSQLdaReader.Item("sto_birim3_boy"), 0)
        oStok.sto_birim3_yukseklik = IfDBNull(dbSQLdaReader.Item("sto_birim3_yukseklik"), 0)
        oStok.sto_birim3_dara = IfDBNull(dbSQLdaReader.Item("sto_birim3_dara"), 0)
        oStok.sto_birim4_ad = IfDBNull(dbSQLdaReader.Item("sto_birim4_ad"), "")
        oStok.sto_birim4_katsayi = IfDBNull(dbSQLdaReader.Item("sto_birim4_katsayi"), 0)
        oStok.sto_birim4_agirlik = IfDBNull(dbSQLdaReader.Item("sto_birim4_agirlik"), 0)
        oStok.sto_birim4_en = IfDBNull(dbSQLdaReader.Item("sto_birim4_en"), 0)
        oStok.sto_birim4_boy = IfDBNull(dbSQLdaReader.Item("sto_birim4_boy"), 0)
        oStok.sto_birim4_yukseklik = IfDBNull(dbSQLdaReader.Item("sto_birim4_yukseklik"), 0)
        oStok.sto_birim4_dara = IfDBNull(dbSQLdaReader.Item("sto_birim4_dara"), 0)
        oStok.sto_muh_kod = IfDBNull(dbSQLdaReader.Item("sto_muh_kod"), "")
        oStok.sto_muh_Iade_kod = IfDBNull(dbSQLdaReader.Item("sto_muh_Iade_kod"), "")
        oStok.sto_muh_sat_muh_kod = IfDBNull(dbSQLdaReader.Item("sto_muh_sat_muh_kod"), "")
        oStok.sto_muh_satIadmuhkod = IfDBNull(dbSQLdaReader.Item("sto_muh_satIadmuhkod"), "")
        oStok.sto_muh_sat_isk_kod = IfDBNull(dbSQLdaReader.Item("sto_muh_sat_isk_kod"), "")
        oStok.sto_muh_aIiskmuhkod = IfDBNull(dbSQLdaReader.Item("sto_muh_aIiskmuhkod"), "")
        oStok.sto_muh_satmalmuhkod = IfDBNull(dbSQLdaReader.Item("sto_muh_satmalmuhkod"), "")
        oStok.sto_yurtdisi_satmuhk = IfDBNull(dbSQLdaReader.Item("sto_yurtdisi_satmuhk"), 0)
        oStok.sto_ilavemasmuhkod = IfDBNull(dbSQLdaReader.Item("sto_ilavemasmuhkod"), "")
        oStok.sto_yatirimtesmuhkod = IfDBNull(dbSQLdaReader.Item("sto_yatirimtesmuhkod"), "")
        oStok.sto_depsatmuhkod = IfDBNull(dbSQLdaReader.Item("sto_depsatmuhkod"), "")
        oStok.sto_depsatmalmuhkod = IfDBNull(dbSQLdaReader.Item("sto_depsatmalmuhkod"), "")
        oStok.sto_bagortsatmuhkod = IfDBNull(dbSQLdaReader.Item("sto_bagortsatmuhkod"), "")
        oStok.sto_satfiyfarkmuhkod = IfDBNull(dbSQLdaReader.Item("sto_satfiyfarkmuhkod"), "")
        oStok.sto_karorani = IfDBNull(dbSQLdaReader.Item("sto_karorani"), 0)
        oStok.sto_min_stok = IfDBNull(dbSQLdaReader.Item("sto_min_stok"), 0)
        oStok.sto_siparis_stok = IfDBNull(dbSQLdaReader.Item("sto_siparis_stok"), 0)
        oStok.sto_max_stok = IfDBNull(dbSQLdaReader.Item("sto_max_stok"), 0)
        oStok.sto_ver_sip_birim = IfDBNull(dbSQLdaReader.Item("sto_ver_sip_birim"), 0)
        oStok.sto_al_sip_birim = IfDBNull(dbSQLdaReader.Item("sto_al_sip_birim"), 0)
        oStok.sto_siparis_sure = IfDBNull(dbSQLdaReader.Item("sto_siparis_sure"), 0)
        oStok.sto_perakende_vergi = IfDBNull(dbSQLdaReader.Item("sto_perakende_vergi"), 0)
        oStok.sto_toptan_vergi = IfDBNull(dbSQLdaReader.Item("sto_toptan_vergi"), 0)
        oStok.sto_yer_kod = IfDBNull(dbSQLdaReader.Item("sto_yer_kod"), "")
        oStok.sto_alternatif1 = IfDBNull(dbSQLdaReader.Item("sto_alternatif1"), "")
        oStok.sto_alternatif2 = IfDBNull(dbSQLdaReader.Item("sto_alternatif2"), "")
        oStok.sto_alternatif3 = IfDBNull(dbSQLdaReader.Item("sto_alternatif3"), "")
        oStok.sto_alternatif4 = IfDBNull(dbSQLdaReader.Item("sto_alternatif4"), "")
        oStok.sto_alternatif5 = IfDBNull(dbSQLdaReader.Item("sto_alternatif5"), "")
        oStok.sto_elk_etk_tipi = IfDBNull(dbSQLdaReader.Item("sto_elk_etk_tipi"), 0)
        oStok.sto_raf_etiketli = IfDBNull(dbSQLdaReader.Item("sto_raf_etiketli"), 0)
        oStok.sto_etiket_bas = IfDBNull(dbSQLdaReader.Item("sto_etiket_bas"), 0)
        oStok.sto_satis_dursun = IfDBNull(dbSQLdaReader.Item("sto_satis_dursun"), 0)
        oStok.sto_siparis_dursun = IfDBNull(dbSQLdaReader.Item("sto_siparis_dursun"), 0)
        oStok.sto_malkabul_dursun = IfDBNull(dbSQLdaReader.Item("sto_malkabul_dursun"), 0)
        oStok.sto_malkabul_gun1 = IfDBNull(dbSQLdaReader.Item("sto_malkabul_gun1"), 0)
        oStok.sto_malkabul_gun2 = IfDBNull(dbSQLdaReader.Item("sto_malkabul_gun2"), 0)
        oStok.sto_malkabul_gun3 = IfDBNull(dbSQLdaReader.Item("sto_malkabul_gun3"), 0)
        oStok.sto_malkabul_gun4 = IfDBNull(dbSQLdaReader.Item("sto_malkabul_gun4"), 0)
        oStok.sto_malkabul_gun5 = IfDBNull(dbSQLdaReader.Item("sto_malkabul_gun5"), 0)
        oStok.sto_malkabul_gun6 = IfDBNull(dbSQLdaReader.Item("sto_malkabul_gun6"), 0)
        oStok.sto_malkabul_gun7 = IfDBNull(dbSQLdaReader.Item("sto_malkabul_gun7"), 0)
        oStok.sto_siparis_gun1 = IfDBNull(dbSQLdaReader.Item("sto_siparis_gun1"), 0)
        oStok.sto_siparis_gun2 = IfDBNull(dbSQLdaReader.Item("sto_siparis_gun2"), 0)
        oStok.sto_siparis_gun3 = IfDBNull(dbSQLdaReader.Item("sto_siparis_gun3"), 0)
        oStok.sto_siparis_gun4 = IfDBNull(dbSQLdaReader.Item("sto_siparis_gun4"), 0)
        oStok.sto_siparis_gun5 = IfDBNull(dbSQLdaReader.Item("sto_siparis_gun5"), 0)
        oStok.sto_siparis_gun6 = IfDBNull(dbSQLdaReader.Item("sto_siparis_gun6"), 0)
        oStok.sto_siparis_gun7 = IfDBNull(dbSQLdaReader.Item("sto_siparis_gun7"), 0)
        oStok.sto_iskon_yapilamaz = IfDBNull(dbSQLdaReader.Item("sto_iskon_yapilamaz"), 0)
        oStok.sto_tasfiyede = IfDBNull(dbSQLdaReader.Item("sto_tasfiyede"), 0)
        oStok.sto_alt_grup_no = IfDBNull(dbSQLdaReader.Item("sto_alt_grup_no"), 0)
        oStok.sto_kategori_kodu = IfDBNull(dbSQLdaReader.Item("sto_kategori_kodu"), "")
        oStok.sto_urun_sorkod = IfDBNull(dbSQLdaReader.Item("sto_urun_sorkod"), "")
        oStok.sto_altgrup_kod = IfDBNull(dbSQLdaReader.Item("sto_altgrup_kod"), "")
        oStok.sto_anagrup_kod = IfDBNull(dbSQLdaReader.Item("sto_anagrup_kod"), "")
        oStok.sto_uretici_kodu = IfDBNull(dbSQLdaReader.Item("sto_uretici_kodu"), "")
        oStok.sto_sektor_kodu = IfDBNull(dbSQLdaReader.Item("sto_sektor_kodu"), "")
        oStok.sto_reyon_kodu = IfDBNull(dbSQLdaReader.Item("sto_reyon_kodu"), "")
        oStok.sto_muhgrup_kodu = IfDBNull(dbSQLdaReader.Item("sto_muhgrup_kodu"), "")
        oStok.sto_ambalaj_kodu = IfDBNull(dbSQLdaReader.Item("sto_ambalaj_kodu"), "")
        oStok.sto_marka_kodu = IfDBNull(dbSQLdaReader.Item("sto_marka_kodu"), "")
        oStok.sto_beden_kodu = IfDBNull(dbSQLdaReader.Item("sto_beden_kodu"), "")
        oStok.sto_renk_kodu = IfDBNull(dbSQLdaReader.Item("sto_renk_kodu"), "")
        oStok.sto_model_kodu = IfDBNull(dbSQLdaReader.Item("sto_model_kodu"), "")
        oStok.sto_sezon_kodu = IfDBNull(dbSQLdaReader.Item("sto_sezon_kodu"), "")
        oStok.sto_hammadde_kodu = IfDBNull(dbSQLdaReader.Item("sto_hammadde_kodu"), "")
        oStok.sto_kalkon_kodu = IfDBNull(dbSQLdaReader.Item("sto_kalkon_kodu"), "")
        oStok.sto_paket_kodu = IfDBNull(dbSQLdaReader.Item("sto_paket_kodu"), "")
        oStok.sto_mkod_artik = IfDBNull(dbSQLdaReader.Item("sto_mkod_artik"), "")
        oStok.sto_kasa_tarti_fl = IfDBNull(dbSQLdaReader.Item("sto_kasa_tarti_fl"), 0)
        oStok.sto_bedenli_takip = IfDBNull(dbSQLdaReader.Item("sto_bedenli_takip"), 0)
        oStok.sto_renkDetayli = IfDBNull(dbSQLdaReader.Item("sto_renkDetayli"), 0)
        oStok.sto_miktarondalikli_fl = IfDBNull(dbSQLdaReader.Item("sto_miktarondalikli_fl"), 0)
        oStok.sto_pasif_fl = IfDBNull(dbSQLdaReader.Item("sto_pasif_fl"), 0)
        oStok.sto_eksiyedusebilir_fl = IfDBNull(dbSQLdaReader.Item("sto_eksiyedusebilir_fl"), 0)
        oStok.sto_GtipNo = IfDBNull(dbSQLdaReader.Item("sto_GtipNo"), "")
        oStok.sto_puan = IfDBNull(dbSQLdaReader.Item("sto_puan"), 0)
        oStok.sto_komisyon_orani = IfDBNull(dbSQLdaReader.Item("sto_komisyon_orani"), 0)
        oStok.sto_otvuygulama = IfDBNull(dbSQLdaReader.Item("sto_otvuygulama"), 0)
        oStok.sto_otvtutar = IfDBNull(dbSQLdaReader.Item("sto_otvtutar"), 0)
        oStok.sto_otvliste = IfDBNull(dbSQLdaReader.Item("sto_otvliste"), 0)
        oStok.sto_otvbirimi = IfDBNull(dbSQLdaReader.Item("sto_otvbirimi"), 0)
        oStok.sto_prim_orani = IfDBNull(dbSQLdaReader.Item("sto_prim_orani"), 0)
        oStok.sto_garanti_sure = IfDBNull(dbSQLdaReader.Item("sto_garanti_sure"), 0)
        oStok.sto_iplik_Ne_no = IfDBNull(dbSQLdaReader.Item("sto_iplik_Ne_no"), 0)
        oStok.sto_standartmaliyet = IfDBNull(dbSQLdaReader.Item("sto_standartmaliyet"), 0)
        oStok.sto_kanban_kasa_miktari = IfDBNull(dbSQLdaReader.Item("sto_kanban_kasa_miktari"), 0)
        oStok.sto_oivuygulama = IfDBNull(dbSQLdaReader.Item("sto_oivuygulama"), 0)
        oStok.sto_zraporu_stoku_fl = IfDBNull(dbSQLdaReader.Item("sto_zraporu_stoku_fl"), 0)
        oStok.sto_maxiskonto_orani = IfDBNull(dbSQLdaReader.Item("sto_maxiskonto_orani"), 0)
        ' The stock object goes into clSTOKLAR at the same index as this row's size entry.
        clSTOKLAR.Add(oStok)
        ' The order line object is filled the same way, from the sip_ columns of the same result
        ' row.
        oSipSevk = New clsSIPARISLER(True, False)
        oSipSevk.sip_RECno = IfDBNull(dbSQLdaReader.Item("sip_RECno"), 0)
        oSipSevk.sip_RECid_DBCno = IfDBNull(dbSQLdaReader.Item("sip_RECid_DBCno"), 0)
        oSipSevk.sip_RECid_RECno = IfDBNull(dbSQLdaReader.Item("sip_RECid_RECno"), 0)
        oSipSevk.sip_SpecRECno = IfDBNull(dbSQLdaReader.Item("sip_SpecRECno"), 0)
        oSipSevk.sip_iptal = IfDBNull(dbSQLdaReader.Item("sip_iptal"), 0)
        oSipSevk.sip_fileid = IfDBNull(dbSQLdaReader.Item("sip_fileid"), 0)
        oSipSevk.sip_hidden = IfDBNull(dbSQLdaReader.Item("sip_hidden"), 0)
        oSipSevk.sip_kilitli = IfDBNull(dbSQLdaReader.Item("sip_kilitli"), 0)
        oSipSevk.sip_degisti = IfDBNull(dbSQLdaReader.Item("sip_degisti"), 0)
        oSipSevk.sip_checksum = IfDBNull(dbSQLdaReader.Item("sip_checksum"), 0)
        oSipSevk.sip_special1 = IfDBNull(dbSQLdaReader.Item("sip_special1"), "")
        oSipSevk.sip_special2 = IfDBNull(dbSQLdaReader.Item("sip_special2"), "")
        oSipSevk.sip_special3 = IfDBNull(dbSQLdaReader.Item("sip_special3"), "")
        oSipSevk.sip_firmano = IfDBNull(dbSQLdaReader.Item("sip_firmano"), 0)
        oSipSevk.sip_subeno = IfDBNull(dbSQLdaReader.Item("sip_subeno"), 0)
        ' Date columns such as sip_tarih fall back to 0 when NULL; Option Strict Off lets that
        ' value be converted implicitly on assignment.
        oSipSevk.sip_tarih = IfDBNull(dbSQLdaReader.Item("sip_tarih"), 0)
        oSipSevk.sip_teslim_tarih = IfDBNull(dbSQLdaReader.Item("sip_teslim_tarih"), 0)
        oSipSevk.sip_tip = IfDBNull(dbSQLdaReader.Item("sip_tip"), 0)
        oSipSevk.sip_cins = IfDBNull(dbSQLdaReader.Item("sip_cins"), 0)
        oSipSevk.sip_evrakno_seri = IfDBNull(dbSQLdaReader.Item("sip_evrakno_seri"), "")
        oSipSevk.sip_evrakno_sira = IfDBNull(dbSQLdaReader.Item("sip_evrakno_sira"), 0)
        oSipSevk.sip_satirno = IfDBNull(dbSQLdaReader.Item("sip_satirno"), 0)
        oSipSevk.sip_belgeno = IfDBNull(dbSQLdaReader.Item("sip_belgeno"), "")
        oSipSevk.sip_belge_tarih = IfDBNull(dbSQLdaReader.Item("sip_belge_tarih"), 0)
        oSipSevk.sip_satici_kod = IfDBNull(dbSQLdaReader.Item("sip_satici_kod"), "")
        oSipSevk.sip_musteri_kod = IfDBNull(dbSQLdaReader.Item("sip_musteri_kod"), "")
        oSipSevk.sip_stok_kod = IfDBNull(dbSQLdaReader.Item("sip_stok_kod"), "")
        oSipSevk.sip_b_fiyat = IfDBNull(dbSQLdaReader.Item("sip_b_fiyat"), 0)
        oSipSevk.sip_miktar = IfDBNull(dbSQLdaReader.Item("sip_miktar"), 0)
        oSipSevk.sip_birim_pntr = IfDBNull(dbSQLdaReader.Item("sip_birim_pntr"), 0)
        oSipSevk.sip_teslim_miktar = IfDBNull(dbSQLdaReader.Item("sip_teslim_miktar"), 0)
        oSipSevk.sip_tutar = IfDBNull(dbSQLdaReader.Item("sip_tutar"), 0)
        oSipSevk.sip_iskonto_1 = IfDBNull(dbSQLdaReader.Item("sip_iskonto_1"), 0)
        oSipSevk.sip_iskonto_2 = IfDBNull(dbSQLdaReader.Item("sip_iskonto_2"), 0)
        oSipSevk.sip_iskonto_3 = IfDBNull(dbSQLdaReader.Item("sip_iskonto_3"), 0)
        oSipSevk.sip_iskonto_4 = IfDBNull(dbSQLdaReader.Item("sip_iskonto_4"), 0)
        oSipSevk.sip_iskonto_5 = IfDBNull(dbSQLdaReader.Item("sip_iskonto_5"), 0)
        oSipSevk.sip_iskonto_6 = IfDBNull(dbSQLdaReader.Item("sip_iskonto_6"), 0)
        oSipSevk.sip_masraf_1 = IfDBNull(dbSQLdaReader.Item("sip_masraf_1"), 0)
        oSipSevk.sip_masraf_2 = IfDBNull(dbSQLdaReader.Item("sip_masraf_2"), 0)
        oSipSevk.sip_masraf_3 = IfDBNull(dbSQLdaReader.Item("sip_masraf_3"), 0)
        oSipSevk.sip_masraf_4 = IfDBNull(dbSQLdaReader.Item("sip_masraf_4"), 0)
        oSipSevk.sip_vergi_pntr = IfDBNull(dbSQLdaReader.Item("sip_vergi_pntr"), 0)
        oSipSevk.sip_vergi = IfDBNull(dbSQLdaReader.Item("sip_vergi"), 0)
        oSipSevk.sip_masvergi_pntr = IfDBNull(dbSQLdaReader.Item("sip_masvergi_pntr"), 0)
        oSipSevk.sip_masvergi = IfDBNull(dbSQLdaReader.Item("sip_masvergi"), 0)
        oSipSevk.sip_opno = IfDBNull(dbSQLdaReader.Item("sip_opno"), 0)
        oSipSevk.sip_aciklama = IfDBNull(dbSQLdaReader.Item("sip_aciklama"), 0)
        oSipSevk.sip_depono = IfDBNull(dbSQLdaReader.Item("sip_depono"), 0)
        oSipSevk.sip_OnaylayanKulNo = IfDBNull(dbSQLdaReader.Item("sip_OnaylayanKulNo"), 0)
        oSipSevk.sip_vergisiz_fl = IfDBNull(dbSQLdaReader.Item("sip_vergisiz_fl"), 0)
        oSipSevk.sip_kapat_fl = IfDBNull(dbSQLdaReader.Item("sip_kapat_fl"), 0)
        oSipSevk.sip_cari_sormerk = IfDBNull(dbSQLdaReader.Item("sip_cari_sormerk"), 0)
        oSipSevk.sip_stok_sormerk = IfDBNull(dbSQLdaReader.Item("sip_stok_sormerk"), 0)
        oSipSevk.sip_doviz_cinsi = IfDBNull(dbSQLdaReader.Item("sip_doviz_cinsi"), 0)
        oSipSevk.sip_doviz_kuru = IfDBNull(dbSQLdaReader.Item("sip_doviz_kuru"), 0)
        oSipSevk.sip_alt_doviz_kuru = IfDBNull(dbSQLdaReader.Item("sip_alt_doviz_kuru"), 0)
        oSipSevk.sip_adresno = IfDBNull(dbSQLdaReader.Item("sip_adresno"), 0)
        oSipSevk.sip_teslimturu = IfDBNull(dbSQLdaReader.Item("sip_teslimturu"), 0)
        oSipSevk.sip_cagrilabilir_fl = IfDBNull(dbSQLdaReader.Item("sip_cagrilabilir_fl"), 0)
        oSipSevk.sip_prosiprecDbId = IfDBNull(dbSQLdaReader.Item("sip_prosiprecDbId"), 0)
        oSipSevk.sip_prosiprecrecI = IfDBNull(dbSQLdaReader.Item("sip_prosiprecrecI"), 0)
        oSipSevk.sip_iskonto1 = IfDBNull(dbSQLdaReader.Item("sip_iskonto1"), 0)
        oSipSevk.sip_iskonto2 = IfDBNull(dbSQLdaReader.Item("sip_iskonto2"), 0)
        oSipSevk.sip_iskonto3 = IfDBNull(dbSQLdaReader.Item("sip_iskonto3"), 0)
        oSipSevk.sip_iskonto4 = IfDBNull(dbSQLdaReader.Item("sip_iskonto4"), 0)
        oSipSevk.sip_iskonto5 = IfDBNull(dbSQLdaReader.Item("sip_iskonto5"), 0)
        oSipSevk.sip_iskonto6 = IfDBNull(dbSQLdaReader.Item("sip_iskonto6"), 0)
        oSipSevk.sip_masraf1 = IfDBNull(dbSQLdaReader.Item("sip_masraf1"), 0)
        oSipSevk.sip_masraf2 = IfDBNull(dbSQLdaReader.Item("sip_masraf2"), 0)
        oSipSevk.sip_masraf3 = IfDBNull(dbSQLdaReader.Item("sip_masraf3"), 0)
        oSipSevk.sip_masraf4 = IfDBNull(dbSQLdaReader.Item("sip_masraf4"), 0)
        oSipSevk.sip_isk1 = IfDBNull(dbSQLdaReader.Item("sip_isk1"), 0)
        oSipSevk.sip_isk2 = IfDBNull(dbSQLdaReader.Item("sip_isk2"), 0)
        oSipSevk.sip_isk3 = IfDBNull(dbSQLdaReader.Item("sip_isk3"), 0)
        oSipSevk.sip_isk4 = IfDBNull(dbSQLdaReader.Item("sip_isk4"), 0)
        oSipSevk.sip_isk5 = IfDBNull(dbSQLdaReader.Item("sip_isk5"), 0)
        oSipSevk.sip_isk6 = IfDBNull(dbSQLdaReader.Item("sip_isk6"), 0)
        oSipSevk.sip_mas1 = IfDBNull(dbSQLdaReader.Item("sip_mas1"), 0)
        oSipSevk.sip_mas2 = IfDBNull(dbSQLdaReader.Item("sip_mas2"), 0)
        oSipSevk.sip_mas3 = IfDBNull(dbSQLdaReader.Item("sip_mas3"), 0)
        oSipSevk.sip_mas4 = IfDBNull(dbSQLdaReader.Item("sip_mas4"), 0)
        ' This later assignment replaces the one made to sip_aciklama above, so a NULL description
        ' ends up as an empty string.
        oSipSevk.sip_aciklama = IfDBNull(dbSQLdaReader.Item("sip_aciklama"), "")
        oSipSevk.sip_aciklama2 = IfDBNull(dbSQLdaReader.Item("sip_aciklama2"), "")
        oSipSevk.sip_Exp_Imp_Kodu = IfDBNull(dbSQLdaReader.Item("sip_Exp_Imp_Kodu"), "")
        oSipSevk.sip_kar_orani = IfDBNull(dbSQLdaReader.Item("sip_kar_orani"), 0)
        oSipSevk.sip_durumu = IfDBNull(dbSQLdaReader.Item("sip_durumu"), 0)
        oSipSevk.sip_stalRecId_DBCno = IfDBNull(dbSQLdaReader.Item("sip_stalRecId_DBCno"), 0)
        oSipSevk.sip_stalRecId_RECno = IfDBNull(dbSQLdaReader.Item("sip_stalRecId_RECno"), 0)
        oSipSevk.sip_planlananmiktar = IfDBNull(dbSQLdaReader.Item("sip_planlananmiktar"), 0)
        oSipSevk.sip_teklifRecId_DBCno = IfDBNull(dbSQLdaReader.Item("sip_teklifRecId_DBCno"), 0)
        oSipSevk.sip_teklifRecId_RECno = IfDBNull(dbSQLdaReader.Item("sip_teklifRecId_RECno"), 0)
        oSipSevk.sip_parti_kodu = IfDBNull(dbSQLdaReader.Item("sip_parti_kodu"), "")
        oSipSevk.sip_lot_no = IfDBNull(dbSQLdaReader.Item("sip_lot_no"), 0)
        oSipSevk.sip_projekodu = IfDBNull(dbSQLdaReader.Item("sip_projekodu"), "")
        oSipSevk.sip_fiyat_liste_no = IfDBNull(dbSQLdaReader.Item("sip_fiyat_liste_no"), 0)
        oSipSevk.sip_Otv_Pntr = IfDBNull(dbSQLdaReader.Item("sip_Otv_Pntr"), 0)
        oSipSevk.sip_Otv_Vergi = IfDBNull(dbSQLdaReader.Item("sip_Otv_Vergi"), 0)
        oSipSevk.sip_otvtutari = IfDBNull(dbSQLdaReader.Item("sip_otvtutari"), 0)
        oSipSevk.sip_OtvVergisiz_Fl = IfDBNull(dbSQLdaReader.Item("sip_OtvVergisiz_Fl"), 0)
        ' After this Add, the three lists have equal counts again.
        clSIPARISLER.Add(oSipSevk)
      End While
      ' Closed before the size records are reloaded, so the connection carries no open reader
      ' during those calls.
      dbSQLdaReader.Close()

      ' Size records are the only objects reloaded on this path, one call per line that has one.
      ' The first failure releases a connection this call opened and aborts without setting
      ' Result.
      For i = 0 To clSIPARISLER.Count - 1 Step 1
        oBeden = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI)
        If oBeden.BdnHar_RECno > 0 Then
          If oBeden.Select_Online = False Then
            ' Releases the connection only when this call opened it.
            If OnlineBaglanti = True Then
              StopDBConn()
            End If
            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
            Exit Function
          End If
        End If
        oBeden = Nothing
      Next

      ' Normal end of the server path; the connection is released only if it was opened here.
      If OnlineBaglanti = True Then
        StopDBConn()
      End If

    ElseIf glb_SipSevkOnlineSec = 0 And glb_OnlineStokKartlari = 0 Then

      ' The local path uses the SQL CE connection dbConnCE, which this function neither opens nor
      ' closes.
      dbCmdCE = New SqlServerCe.SqlCeCommand
      dbCmdCE.Connection = dbConnCE

      ' This query fetches only record numbers, and the full objects are filled afterwards by
      ' Select_Local. Besides matching series, sequence number, sip_tip and sip_cins, it keeps
      ' order rows whose bTransfer is -1 or -2. It also keeps size rows with those bTransfer
      ' values or NULL, and NULL covers lines with no 'P' size record because of the outer join.
      dbCmdCE.CommandText = "SELECT     SIPARISLER.sip_RECno, SIPARISLER.sip_miktar, SIPARISLER.sip_teslim_miktar, BEDEN_HAREKETLERI.BdnHar_HarGor," & _
             "BEDEN_HAREKETLERI.BdnHar_RECno, SIPARISLER.sip_stok_kod," & _
             "                       STOKLAR.sto_RECno" & _
             " FROM         SIPARISLER LEFT OUTER JOIN" & _
             "                       STOKLAR ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod " & _
             "LEFT OUTER JOIN                       BEDEN_HAREKETLERI ON SIPARISLER.sip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND " & _
             "BEDEN_HAREKETLERI.BdnHar_Tipi = 'P' " & _
             "WHERE ((BEDEN_HAREKETLERI.bTransfer = -1 OR BEDEN_HAREKETLERI.bTransfer = -2) OR BEDEN_HAREKETLERI.bTransfer IS NULL ) AND" & _
             " (SIPARISLER.sip_evrakno_seri = @EvrakSeri) AND " & _
             "(SIPARISLER.sip_evrakno_sira = " & Sip_EvrakSira & ") " & _
             " AND (SIPARISLER.bTransfer = -1 OR SIPARISLER.bTransfer = -2) AND (SIPARISLER.sip_tip=" & sip_tip & ") AND (SIPARISLER.sip_cins=" & sip_cins & ") ORDER BY SIPARISLER.sip_satirno "
      ' Same @EvrakSeri binding as on the server path.
      dbCmdCE.Parameters.AddWithValue("@EvrakSeri", Sip_EvrakSeri)
      dbdaReader = dbCmdCE.ExecuteReader()
      ' As on the server path, each row adds one entry to each list in the same order, so index i
      ' names the same order line in all three.
      While dbdaReader.Read
        ' Only sip_RECno is set here; the remaining fields are left to Select_Local in the loop
        ' below.
        oSipSevk = New clsSIPARISLER(True, False)
        oSipSevk.sip_RECno = IfDBNull(dbdaReader.Item("sip_RECno"), 0)
        oBeden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        ' Same rule as on the server path: the size record number is copied only when it is
        ' positive.
        If IfDBNull(dbdaReader.Item("BdnHar_RECno"), 0) > 0 Then
          oBeden.BdnHar_RECno = IfDBNull(dbdaReader.Item("BdnHar_RECno"), 0)
        End If
        clSIPARISLER.Add(oSipSevk)
        clBEDEN_HAREKETLERI.Add(oBeden)
        oStok = New clsSTOKLAR(True, False)
        ' A line whose stock code matched no card gets sto_RECno 0 here and carries it into the
        ' stock load below.
        oStok.sto_RECno = IfDBNull(dbdaReader.Item("sto_RECno"), 0)
        clSTOKLAR.Add(oStok)
      End While
      ' The reader and command are closed and disposed before the per-line loads start.
      dbdaReader.Close()
      dbdaReader.Dispose()
      dbCmdCE.Dispose()

      ' Walks the lists by their shared index, loading the order line, then its size record if it
      ' has one, then its stock card. A failed size or stock load shows a message and aborts,
      ' leaving the lists partly loaded and Result unset.
      For i = 0 To clSIPARISLER.Count - 1 Step 1
        oSipSevk = CType(clSIPARISLER(i), clsSIPARISLER)
        oSipSevk.Select_Local()
        oSipSevk = Nothing

        ' As on the server path, only lines with a positive BdnHar_RECno have their size record
        ' reloaded.
        oBeden = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI)
        If oBeden.BdnHar_RECno > 0 Then
          If oBeden.Select_Local(False) = False Then
            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
            Exit Function
          End If
        End If
        oBeden = Nothing

        ' The stock card source is chosen by glb_OnlineStokKartlari, between Select_Online and
        ' Select_Local. If either call returns False, the whole selection is abandoned.
        oStoklar = CType(clSTOKLAR(i), clsSTOKLAR)
        If glb_OnlineStokKartlari = 1 Then
          If oStoklar.Select_Online = False Then
            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
            Exit Function
          End If
        Else
          If oStoklar.Select_Local = False Then
            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
            Exit Function
          End If
        End If
        oStoklar = Nothing
      Next


    Else

      ' Reached when the flags disagree or either holds any other value. Nothing is loaded, and
      ' the lists stay as they were just recreated, which is empty.
      MsgBox("Sip.Sevk ve Stok kartları her ikisi de ya online yada offline olmak zorunda!", MsgBoxStyle.Information)
      Exit Function

    End If

    ' Reached only when every load on the chosen path succeeded. Result tells the caller the lists
    ' are ready, and closing the form hands control back.
    Result = MsgBoxResult.Ok
    Me.Close()


    ' Keeps the success path from falling into the error handler below.
    Exit Function
' Entered from any statement after On Error GoTo, including partway through a read loop.
ProcError:
    ' Each reader is created on only one path, so the other is still Nothing; the IsNothing checks
    ' keep Close from being called on it.
    If IsNothing(dbdaReader) = False Then
      dbdaReader.Close()
    End If
    If IsNothing(dbSQLdaReader) = False Then
      dbSQLdaReader.Close()
    End If
    ' Same rule as elsewhere: only a connection opened by this call is stopped.
    If OnlineBaglanti = True Then
      StopDBConn()
    End If
    ' Err.Number and Err.Description describe the error that triggered the jump. The function then
    ' exits with Result unset and the form left open.
    MsgBox("(SiparisSec) Hata :" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
    Exit Function
  End Function
#End Region

End Class
