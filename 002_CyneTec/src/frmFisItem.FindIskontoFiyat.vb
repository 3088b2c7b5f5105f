' Looks up the unit price and six percentage values for the current stock item and account on an
' entry form, and writes them into the price box and the six percentage boxes. One of two parallel
' paths runs: when glb_OnlineStokKartlari is 0 it queries the local SQL Server CE database through
' dbConnCE, otherwise the remote SQL Server through dbConn, which it opens and later closes if it
' was closed. Both paths read the price list's VAT-inclusive flag, fetch the item's row from that
' list with a fallback to list 1, and may replace the price from sales or purchase terms depending
' on EvrakTuru and global switches. They then revise the price for currency and load percentages
' from STOK_CARI_ISKONTO_TANIMLARI, calling IskontoHesapla after filling the boxes.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient


Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Any runtime error jumps to Err_, which closes whichever reader is set, closes the remote
    ''' connection if this method opened it, and reports Err.Number and Err.Description in a message
    ''' box.
    ''' </summary>
    Public Sub FindIskontoFiyat()
        Dim dblFiyat As Double, vat As Double
        Dim lDoviz As Long
        Dim sOzelIskontoKodu As String
        On Error GoTo Err_

        ' This document type gets no price lookup at all, so neither the boxes nor mIskontoYuzde
        ' are touched.
        If EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then Exit Sub

        Dim bWasClosed As Boolean = False

        Dim cmdCE As SqlCeCommand
        Dim cmd As SqlCommand, bVatInc As Boolean
        Dim dr As SqlCeDataReader
        Dim dr1 As SqlDataReader, lSiraNo As Long


        ' The price list number comes from the account's cari_satis_fk when it is positive; zero
        ' or negative values use list 1, which is also the fallback list when the chosen one has
        ' no row for the item.
        If cCARI_HESAPLAR.cari_satis_fk > 0 Then
            lSiraNo = cCARI_HESAPLAR.cari_satis_fk
        Else
            lSiraNo = 1
        End If


' Target of the GoTo in the remote path. When that path retries with list 1,
' glb_OnlineStokKartlari is still nonzero, so control falls straight back into the remote queries.
TEKRAR:
        If glb_OnlineStokKartlari = 0 Then
            ' The Do loop runs once per attempt. Continue Do re-runs it with list 1 when the
            ' chosen list has no row, and Exit Do ends it after a pass that found a row or already
            ' used list 1. For example, with cari_satis_fk = 3 and no row in list 3, the second
            ' pass queries list 1.
            Do

                cmdCE = New SqlCeCommand
                With cmdCE
                    .Connection = dbConnCE
                    .CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_sirano = " & lSiraNo & ""
                    ' A missing or NULL flag is treated as False, so the list price is then taken
                    ' as it stands.
                    bVatInc = IfDBNull(.ExecuteScalar, False)
                End With

                With cmdCE
                    .CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod FROM  " & _
                        "STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @sto_kod AND (sfiyat_listesirano = " & lSiraNo & ")"
                    .Parameters.Add(New SqlCeParameter("@sto_kod", If(cSTOKLAR.sto_kod, "")))
                    dr = .ExecuteReader
                    If dr.Read = True Then
                        sOzelIskontoKodu = IfDBNull(dr.Item("sfiyat_iskontokod"), "")
                        lDoviz = IfDBNull(dr.Item("sfiyat_doviz"), 0)
                        ' A VAT-inclusive list price is divided by (1 + rate/100) to get the price
                        ' without VAT. For example, 118 at a rate of 18 becomes 118 / 1.18 = 100.
                        If bVatInc = True Then
                            vat = FindStokVergiOran()
                            dblFiyat = IfDBNull(dr.Item("sfiyat_fiyati"), 0) / (vat / 100 + 1)
                        Else
                            dblFiyat = IfDBNull(dr.Item("sfiyat_fiyati"), 0)
                        End If

                    Else
                        ' If list 1 itself has no row, nothing is set: the price stays 0, the
                        ' currency stays 0 and the percentage code stays empty, so the percentage
                        ' lookup below is skipped.
                        If lSiraNo <> 1 Then
                            lSiraNo = 1
                            dr.Close()
                            dr.Dispose()
                            cmdCE.Dispose()
                            Continue Do
                        End If
                    End If
                End With

                dr.Close()
                dr.Dispose()
                cmdCE.Dispose()

                ' Only these sales document types may take their price from SATIS_SARTLARI, and
                ' only when glb_bStokFiyatlariniSatisSartlarindanGetir is 1.
                If EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
                    EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
                    EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then

                    If glb_bStokFiyatlariniSatisSartlarindanGetir = 1 Then

                        cmdCE = New SqlCeCommand
                        With cmdCE
                            .Connection = dbConnCE
                            ' NetFiyat is the gross price minus the six detail amounts plus the
                            ' first extra amount. A row matches when today falls between its start
                            ' and end dates, or when its end date equals 1899-12-30. Only the
                            ' first row is read, so the ordering decides: highest depot number
                            ' first, then latest start date, creation date and end date.
                            .CommandText = "SELECT sat_brut_fiyat - sat_det_isk_miktar1 - sat_det_isk_miktar2 - sat_det_isk_miktar3 - sat_det_isk_miktar4 - sat_det_isk_miktar5 - sat_det_isk_miktar6 + sat_det_mas_miktar1 as NetFiyat FROM SATIS_SARTLARI WHERE sat_cari_kod=@cari_kod  AND sat_stok_kod=@sto_kod AND (sat_basla_tarih<=" & SQLDate(Today) & " AND (sat_bitis_tarih>=" & SQLDate(Today) & ") OR sat_bitis_tarih=CONVERT(DATETIME, '1899-12-30 00:00:00', 102)) ORDER BY sat_depo_no DESC, sat_basla_tarih DESC, sat_create_date DESC, sat_bitis_tarih DESC"
                            .Parameters.Add(New SqlCeParameter("@cari_kod", If(cCARI_HESAPLAR.cari_kod, "")))
                            .Parameters.Add(New SqlCeParameter("@sto_kod", If(cSTOKLAR.sto_kod, "")))
                            dr = .ExecuteReader
                            ' With no matching terms row, the list price found above is kept.
                            If dr.Read = True Then
                                dblFiyat = IfDBNull(dr.Item("NetFiyat"), 0)
                            End If
                        End With

                        dr.Close()
                        cmdCE.Dispose()
                    End If
                End If


                ' The row's currency code and the account's currency are both passed so that the
                ' price is revised for them. lDoviz is 0 when no list row was found.
                dblFiyat = DovizCinsineGoreFiyatRevizeEt(lDoviz, cCARI_HESAPLAR.cari_doviz_cinsi, dblFiyat)

                ' Purchase documents get price 0 when glb_bAlisFisindeFiyat0Gelsin is 1, and
                ' transfer documents between depots always get 0 on this path.
                If (EvrakTuruAlisMi(EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1) Or _
                    EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi Then
                    dblFiyat = 0
                End If

                mTxtFiyat = dblFiyat
                txtFiyat.Text = mTxtFiyat
                AnaBirimFiyat = mTxtFiyat
                ' The label shows the list number actually used, so it reads 1 after a fallback.
                lblFiyatTipi.Text = lSiraNo

                ' The percentage lookup needs both the code from the price-list row and the
                ' account's code to be non-empty.
                If sOzelIskontoKodu <> "" And cCARI_HESAPLAR.cari_satis_isk_kod <> "" Then

                    cmdCE = New SqlCeCommand
                    With cmdCE
                        .Connection = dbConnCE
                        .CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                                      "                      isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                                      "FROM         STOK_CARI_ISKONTO_TANIMLARI " & _
                                      "WHERE     (isk_stok_kod = @isk_stok_kod) AND (isk_cari_kod = @isk_cari_kod)"
                        .Parameters.Add(New SqlCeParameter("@isk_stok_kod", sOzelIskontoKodu))
                        .Parameters.Add(New SqlCeParameter("@isk_cari_kod", cCARI_HESAPLAR.cari_satis_isk_kod))
                        dr = .ExecuteReader
                        If dr.Read = True Then
                            mIskontoYuzde(1) = IfDBNull(dr.Item("isk_isk1_yuzde"), 0)
                            mIskontoYuzde(2) = IfDBNull(dr.Item("isk_isk2_yuzde"), 0)
                            mIskontoYuzde(3) = IfDBNull(dr.Item("isk_isk3_yuzde"), 0)
                            mIskontoYuzde(4) = IfDBNull(dr.Item("isk_isk4_yuzde"), 0)
                            mIskontoYuzde(5) = IfDBNull(dr.Item("isk_isk5_yuzde"), 0)
                            mIskontoYuzde(6) = IfDBNull(dr.Item("isk_isk6_yuzde"), 0)

                            ' bNoAction is raised while the six boxes are filled and lowered again
                            ' before IskontoHesapla runs.
                            bNoAction = True
                            txtIskonto1.Text = mIskontoYuzde(1)
                            txtIskonto2.Text = mIskontoYuzde(2)
                            txtIskonto3.Text = mIskontoYuzde(3)
                            txtIskonto4.Text = mIskontoYuzde(4)
                            txtIskonto5.Text = mIskontoYuzde(5)
                            txtIskonto6.Text = mIskontoYuzde(6)
                            bNoAction = False
                            IskontoHesapla()

                        End If
                        dr.Close()
                        dr.Dispose()
                        cmdCE.Dispose()

                    End With

                End If
                ' Leaves the loop after a completed pass. The Sub then returns without reaching
                ' any of the remote code below.
                Exit Do

            Loop

            Exit Sub
        End If

        ' bWasClosed records that this method opened the remote connection, so that both the
        ' normal end and Err_ close it again. A failed open shows a message and returns with no
        ' price set.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub
            Else
                bWasClosed = True
            End If
        End If
        cmd = New SqlCommand
        With cmd
            .Connection = dbConn
            .CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_sirano = " & lSiraNo & ""
            bVatInc = IfDBNull(.ExecuteScalar, False)
        End With


        ' The remote path repeats the local list lookup, with the same VAT division and the same
        ' fallback to list 1. The fallback is done by GoTo TEKRAR instead of a loop.
        cmd = New SqlCommand
        With cmd
            .Connection = dbConn
            .CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod FROM  " & _
                "STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @sto_kod AND (sfiyat_listesirano = " & lSiraNo & ")"
            .Parameters.Add(New SqlParameter("@sto_kod", If(cSTOKLAR.sto_kod, "")))
            dr1 = .ExecuteReader
            If dr1.Read = True Then
                sOzelIskontoKodu = IfDBNull(dr1.Item("sfiyat_iskontokod"), "")
                lDoviz = IfDBNull(dr1.Item("sfiyat_doviz"), 0)
                If bVatInc = True Then
                    vat = FindStokVergiOran()
                    dblFiyat = IfDBNull(dr1.Item("sfiyat_fiyati"), 0) / (vat / 100 + 1)
                Else
                    dblFiyat = IfDBNull(dr1.Item("sfiyat_fiyati"), 0)
                End If
            Else
                If lSiraNo <> 1 Then
                    lSiraNo = 1
                    dr1.Close()
                    .Dispose()
                    GoTo TEKRAR
                End If
            End If
        End With

        ' The reader must be closed before cmd runs another query on the same connection, because
        ' SqlClient allows one open reader per connection unless multiple active result sets are
        ' enabled.
        dr1.Close()
        ' For these purchase and proforma document types, with glb_ProformaFiyatCek set to 1, the
        ' price comes from SATINALMA_SARTLARI instead of the list. The date match and the row
        ' ordering work as in the sales terms query.
        If EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi Or _
            EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or _
            EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Then


            If glb_ProformaFiyatCek = 1 Then

                With cmd
                    .CommandText = "SELECT TOP 1 sas_brut_fiyat, sas_isk_yuzde1, sas_isk_miktar1, sas_isk_yuzde2, sas_isk_miktar2, sas_isk_yuzde3, sas_isk_miktar3, sas_isk_yuzde4, " & _
                     " sas_isk_miktar4, sas_isk_yuzde5, sas_isk_miktar5, sas_isk_yuzde6, sas_isk_miktar6, sas_mas_yuzde1, sas_mas_miktar1, sas_mas_yuzde2, " & _
                      "  sas_mas_miktar2, sas_mas_yuzde3, sas_mas_miktar3, sas_mas_yuzde4, sas_mas_miktar4, sas_satis_fiyat " & _
                       "FROM SATINALMA_SARTLARI WITH (NOLOCK, INDEX = NDX_SATINALMA_SARTLARI_07) " & _
                       "WHERE sas_cari_kod=@cari_kod AND sas_stok_kod=@sto_kod  AND (sas_basla_tarih<=" & sStartDate(Today) & " AND (sas_bitis_tarih>=" & sEndDate(Today) & ") OR sas_bitis_tarih=CONVERT(DATETIME, '1899-12-30 00:00:00', 102)) ORDER BY sas_depo_no DESC, sas_basla_tarih DESC, sas_create_date DESC, sas_bitis_tarih DESC"
                    ' cmd still holds @sto_kod from the list query, so the parameters are cleared
                    ' before the new set is added.
                    .Parameters.Clear()
                    .Parameters.Add(New SqlParameter("@cari_kod", If(cCARI_HESAPLAR.cari_kod, "")))
                    .Parameters.Add(New SqlParameter("@sto_kod", If(cSTOKLAR.sto_kod, "")))
                    dr1 = .ExecuteReader
                    If dr1.Read = True Then

                        ' When the detailed switch is 0, only the term's net sas_satis_fiyat is
                        ' used. Otherwise the gross price and the six percentages are loaded, and
                        ' IskontoHesapla is called after the boxes are filled.
                        If glb_bSatinAlmaSarlariDetayliOlarakFiseYansisin = 0 Then
                            dblFiyat = IfDBNull(dr1.Item("sas_satis_fiyat"), 0)
                            dr1.Close()
                        Else
                            dblFiyat = IfDBNull(dr1.Item("sas_brut_fiyat"), 0)
                            mIskontoYuzde(1) = IfDBNull(dr1.Item("sas_isk_yuzde1"), 0)
                            mIskontoYuzde(2) = IfDBNull(dr1.Item("sas_isk_yuzde2"), 0)
                            mIskontoYuzde(3) = IfDBNull(dr1.Item("sas_isk_yuzde3"), 0)
                            mIskontoYuzde(4) = IfDBNull(dr1.Item("sas_isk_yuzde4"), 0)
                            mIskontoYuzde(5) = IfDBNull(dr1.Item("sas_isk_yuzde5"), 0)
                            mIskontoYuzde(6) = IfDBNull(dr1.Item("sas_isk_yuzde6"), 0)
                            ' The reader is closed before the boxes are updated and IskontoHesapla
                            ' is called.
                            dr1.Close()
                            bNoAction = True
                            txtIskonto1.Text = mIskontoYuzde(1)
                            txtIskonto2.Text = mIskontoYuzde(2)
                            txtIskonto3.Text = mIskontoYuzde(3)
                            txtIskonto4.Text = mIskontoYuzde(4)
                            txtIskonto5.Text = mIskontoYuzde(5)
                            txtIskonto6.Text = mIskontoYuzde(6)
                            bNoAction = False
                            IskontoHesapla()
                        End If

                    Else
                        ' With no purchase-term row, the price falls back to the most recent
                        ' STOK_HAREKETLERI row for this item and account with sth_normal_iade = 0
                        ' and sth_tip = 0.
                        dr1.Close()

                        With cmd
                            .CommandText = "SELECT     TOP 1 sth_miktar as Miktar, sth_tutar - sth_iskonto1 - sth_iskonto2 - sth_iskonto3 - sth_iskonto4 - sth_iskonto5 - sth_iskonto6 + sth_masraf1 + sth_masraf2+sth_masraf3 + sth_masraf4 as Tutar " & _
                                            "FROM         STOK_HAREKETLERI " & _
                                            "WHERE     (sth_normal_iade = 0) AND (sth_tip = 0) AND (sth_stok_kod = @sto_kod) AND (sth_cari_kodu = @cari_kod) " & _
                                            "ORDER BY sth_tarih DESC, sth_RECno DESC"
                            .Parameters.Clear()
                            .Parameters.Add(New SqlParameter("@sto_kod", If(cSTOKLAR.sto_kod, "")))
                            .Parameters.Add(New SqlParameter("@cari_kod", If(cCARI_HESAPLAR.cari_kod, "")))
                            dr1 = .ExecuteReader
                            If dr1.Read = True Then
                                ' The unit price is the net amount divided by the quantity, so 250
                                ' over 10 gives 25. A zero quantity leaves the price unchanged and
                                ' avoids a division by zero.
                                If IfDBNull(dr1.Item("Miktar"), 0) <> 0 Then
                                    dblFiyat = IfDBNull(dr1.Item("Tutar"), 0) / IfDBNull(dr1.Item("Miktar"), 0)
                                End If
                            End If
                            dr1.Close()
                        End With
                    End If

                End With
            End If
        Else
            If EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
                EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
                EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
                EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or _
                EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then


                If glb_bStokFiyatlariniSatisSartlarindanGetir = 1 Then

                    With cmd

                        .CommandText = "SELECT TOP 1 sat_brut_fiyat - sat_det_isk_miktar1 - sat_det_isk_miktar2 - sat_det_isk_miktar3 - sat_det_isk_miktar4 - sat_det_isk_miktar5 - sat_det_isk_miktar6 + sat_det_mas_miktar1 as NetFiyat FROM SATIS_SARTLARI WHERE sat_cari_kod=@cari_kod  AND sat_stok_kod=@sto_kod AND (sat_basla_tarih<=" & SQLDate(Today) & " AND (sat_bitis_tarih>=" & SQLDate(Today) & ") OR sat_bitis_tarih=CONVERT(DATETIME, '1899-12-30 00:00:00', 102)) ORDER BY sat_depo_no DESC, sat_basla_tarih DESC, sat_create_date DESC, sat_bitis_tarih DESC"
                        .Parameters.Clear()
                        .Parameters.Add(New SqlParameter("@cari_kod", If(cCARI_HESAPLAR.cari_kod, "")))
                        .Parameters.Add(New SqlParameter("@sto_kod", If(cSTOKLAR.sto_kod, "")))

                        ' No matching row gives Nothing from ExecuteScalar, which keeps the
                        ' current price; a NULL NetFiyat becomes 0.
                        dblFiyat = IfDBNull(If(.ExecuteScalar, dblFiyat), 0)
                    End With

                End If

            End If
        End If


        dblFiyat = DovizCinsineGoreFiyatRevizeEt(lDoviz, cCARI_HESAPLAR.cari_doviz_cinsi, dblFiyat)

        ' Unlike the local path, only purchase documents are zeroed here; depot transfer documents
        ' are not.
        If EvrakTuruAlisMi(EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1 Then
            dblFiyat = 0
        End If

        ' On this path a zero price leaves the price box, AnaBirimFiyat and the label as they
        ' were, whereas the local path always overwrites them.
        If dblFiyat <> 0 Then
            mTxtFiyat = dblFiyat
            txtFiyat.Text = mTxtFiyat
            AnaBirimFiyat = mTxtFiyat
            lblFiyatTipi.Text = lSiraNo
        End If

        ' Same percentage lookup as on the local path, sent over the remote connection.
        If sOzelIskontoKodu <> "" And cCARI_HESAPLAR.cari_satis_isk_kod <> "" Then

            cmd = New SqlCommand
            With cmd
                .Connection = dbConn
                .CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                              "                      isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                              "FROM         STOK_CARI_ISKONTO_TANIMLARI " & _
                              "WHERE     (isk_stok_kod = @isk_stok_kod) AND (isk_cari_kod = @isk_cari_kod)"
                .Parameters.Add(New SqlParameter("@isk_stok_kod", sOzelIskontoKodu))
                .Parameters.Add(New SqlParameter("@isk_cari_kod", cCARI_HESAPLAR.cari_satis_isk_kod))
                dr1 = .ExecuteReader
                If dr1.Read = True Then
                    mIskontoYuzde(1) = IfDBNull(dr1.Item("isk_isk1_yuzde"), 0)
                    mIskontoYuzde(2) = IfDBNull(dr1.Item("isk_isk2_yuzde"), 0)
                    mIskontoYuzde(3) = IfDBNull(dr1.Item("isk_isk3_yuzde"), 0)
                    mIskontoYuzde(4) = IfDBNull(dr1.Item("isk_isk4_yuzde"), 0)
                    mIskontoYuzde(5) = IfDBNull(dr1.Item("isk_isk5_yuzde"), 0)
                    mIskontoYuzde(6) = IfDBNull(dr1.Item("isk_isk6_yuzde"), 0)

                    bNoAction = True
                    txtIskonto1.Text = mIskontoYuzde(1)
                    txtIskonto2.Text = mIskontoYuzde(2)
                    txtIskonto3.Text = mIskontoYuzde(3)
                    txtIskonto4.Text = mIskontoYuzde(4)
                    txtIskonto5.Text = mIskontoYuzde(5)
                    txtIskonto6.Text = mIskontoYuzde(6)
                    bNoAction = False
                    IskontoHesapla()

                End If
                dr1.Close()

            End With

        End If
        ' The connection is closed only if this call opened it; a connection that was already open
        ' is left open for its owner.
        If bWasClosed = True Then
            StopDBConn()
        End If

        Exit Sub


Err_:

        ' dr is set only on the local path and dr1 only on the remote one, so each is checked
        ' before it is closed.
        If IsNothing(dr) = False Then
            dr.Close()
        End If
        If IsNothing(dr1) = False Then
            dr1.Close()
        End If
        If bWasClosed = True Then
            StopDBConn()
        End If

        MsgBox("(FindIskontoFiyat) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
End Class
