' Saves a stock invoice held on the form. It checks that the series and number are free, may open
' a collection receipt, and builds the account-movement header from the first entry of
' clCARI_HESAP_HAREKETLERI and the form controls. It sums the stock lines into that header, then
' inserts or updates it along with its balance, movement and receipt-link side tables, and writes
' each stock line and its size row. GetSetting values and glb_ flags decide which side tables are
' kept and which dialogs appear. All SQL runs on dbConnCE; the header is written before the lines
' because each line stores its cha_RECno.
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once every record is written. It returns False when the user cancels a dialog,
    ''' the series and number are taken, or a closed invoice has no cash box. Any runtime error
    ''' jumps to Err_ and returns False unless success was already set.
    ''' </summary>
    Private Function Kaydet_StokFatura() As Boolean
        ' A bad number in txtEvrakSira, txtSevkAdresi or the currency code lands here through
        ' CLng, CInt or CByte, as does any database error.
        On Error GoTo Err_

        ' Rate of glb_AlternatifDovizNo against AktifDovizTuru; it is stored as the alternate rate
        ' on the header and on every line.
        Dim nFaturaKur As Double
        Dim bCariBakiyeler As Boolean
        Dim bCariHesapHar As Boolean
        Dim bStokBakiyeleri As Boolean

        Dim srm As clsCARI_HESAP_HAREKETLERI
        Dim sh As clsSTOK_HAREKETLERI
        Dim bak As clsBEDEN_HAREKETLERI
        Dim evrakAciklamalar As clsEVRAK_ACIKLAMALARI

        Dim sqlCmdFat As SqlServerCe.SqlCeCommand
        Dim sqlCmd As SqlServerCe.SqlCeCommand

        ' Rate of the header's own currency, either the cash box currency or the account currency;
        ' lines copy it as their movement rate.
        Dim dKur As Double
        Dim ix As Integer
        Dim lX As Long
        ' Record number of the saved header; the receipt link below is only written when this is
        ' non-zero.
        Dim lCarHesRefId As Integer

        Dim sTahsilatEvrakSeri As String
        Dim nTahsilatEvrakSira As Integer
        Dim nTahsilatRecNo As Integer

        Dim sqlDaTahsilat As SqlServerCe.SqlCeDataReader
        Dim sqlDaFatura As SqlServerCe.SqlCeDataReader
        Dim dblCariBakiye As Double
        Dim dblCariIslemTutar As Double

        Dim lDovizCinsi As Long
        ' Payment plan code taken from cboODEMEPLANI, or 0 when none is chosen; lines with no plan
        ' of their own inherit it.
        Dim sngVadeOp As Long

        Dim Value As String
        ' Stock line descriptions longer than this are cut to this many characters before they are
        ' written.
        Dim iAciklamaMaksimum As Integer = 50

        srm = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        sh = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        bak = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

        ' sqlCmdFat is shared by almost every statement below, so each use resets CommandText and,
        ' where needed, Parameters.
        sqlCmdFat = New SqlServerCe.SqlCeCommand
        sqlCmd = New SqlServerCe.SqlCeCommand

        sngVadeOp = 0
        dblCariBakiye = 0
        bStokBakiyeleri = False
        evrakAciklamalar = New clsEVRAK_ACIKLAMALARI(True)

        ' Each of these three settings turns a side table on only when its stored value is exactly
        ' "1"; any other value, including a missing one, leaves it off.
        If GetSetting("frmGuncelle.StokBakiye", "") = "1" Then
            bStokBakiyeleri = True
        Else
            bStokBakiyeleri = False
        End If

        If GetSetting("frmGuncelle.CariBakiyeler", "") = "1" Then
            bCariBakiyeler = True
        Else
            bCariBakiyeler = False
        End If

        If GetSetting("frmGuncelle.CariHesapHar", "") = "1" Then
            bCariHesapHar = True
        Else
            bCariHesapHar = False
        End If

        ' Index 0 counts as no plan. Otherwise the item text is split at the first comma and its
        ' leading part is used when numeric, so an item "12,Vade" gives plan 12.
        If cboODEMEPLANI.SelectedIndex > 0 Then
            Value = Split(CType(cboODEMEPLANI.Items(cboODEMEPLANI.SelectedIndex), String), ",")(0)
            If IsNumeric(Value) Then
                sngVadeOp = CLng(Value)
            End If
        End If

        ' When this global flag is 1, the user's answer overrides whatever chkKapaliFatura held
        ' before saving.
        If glb_FaturaKayitKapaliMiSor = 1 Then
            If MsgBox("Fatura Kapalı mı olacak?", _
                      MsgBoxStyle.YesNo, "Kapalı Fatura?") = MsgBoxResult.Yes Then
                chkKapaliFatura.Checked = True
            Else
                chkKapaliFatura.Checked = False
            End If
        End If

        ' A closed invoice is booked against a cash box, so it cannot be saved without one; an
        ' open invoice skips this check.
        If chkKapaliFatura.Checked And cboKasa.Text = "" Then
            MsgBox("Lütfen kasa seçiniz!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return False
        End If

        ' Runs only after the closed or open choice is final and before EvrakTuru is used to shape
        ' the header record below.
        KapaliAcikFaturadaEvrakTuruDegistir()

        '----------------------------------------------------------
        'Evrak kurulumu
        '----------------------------------------------------------
        srm = CType(clCARI_HESAP_HAREKETLERI(0), clsCARI_HESAP_HAREKETLERI)

        ' Applies the fields tied to EvrakTuru to the first movement record, which becomes the
        ' header for the rest of the method.
        srm = Sekille_CARI_HESAP_HAREKETLERI(EvrakTuru, srm)

        '----------------------------------------------------------
        'Cmd ayarı okuma ayarı için
        '-----------------------------------------------------------
        sqlCmdFat.Connection = dbConnCE

        ' The duplicate check runs for a new header, or when the series or number differs from the
        ' stored record. Re-saving an unchanged record therefore does not find itself as a
        ' duplicate.
        If srm.cha_RECno = 0 Or _
           Not srm.cha_evrakno_seri = txtEvrakSeri.Text Or _
           Not srm.cha_evrakno_sira = CLng(txtEvrakSira.Text) Then
            ' The series goes in as a parameter, while the type and the number are built into the
            ' text as numbers.
            sqlCmdFat.CommandText = _
                    "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAP_HAREKETLERI " + _
                    "WHERE cha_evrak_tip = " + CStr(srm.cha_evrak_tip) + _
                            " AND cha_evrakno_seri = @seri" + _
                            " AND cha_evrakno_sira = " + CStr(CLng(txtEvrakSira.Text))
            sqlCmdFat.Parameters.Clear()
            sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", txtEvrakSeri.Text & ""))
            sqlDaFatura = sqlCmdFat.ExecuteReader
            If sqlDaFatura.Read Then
                ' A null count reads as 0; any positive count stops the save before anything has
                ' been written.
                If IfDBNull(sqlDaFatura("ToplamKayit"), 0) > 0 Then
                    MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" + vbNewLine + _
                          "Evrak Seri:" + txtEvrakSeri.Text + _
                          "  Sıra No:" + txtEvrakSira.Text)

                    sqlDaFatura.Close()
                    Return False
                End If
            End If
            sqlDaFatura.Close()
        End If

        '----------------------------------------------------------
        'Tahsilat saysını bul
        '----------------------------------------------------------
        If srm.cha_tpoz = 0 And glb_bAcikFisKTahsilatSorulsun = 1 Then
            If MsgBox("Tahsilat fişi kesmek ister misiniz?", _
                       MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
                ' Only a header that already has a record number can have a stored receipt link to
                ' look up.
                If Not srm.cha_RECno = 0 Then
                    sqlCmdFat.Parameters.Clear()
                    sqlCmdFat.CommandText = "SELECT Tahsilat_RecNo,Tahsilat_EvrakSeri,Tahsilat_EvrakSira FROM tbFATURA_TAHSILAT_BAGLANTISI " + _
                                         "WHERE Fatura_RecNo = " + CStr(srm.cha_RECno) + ""
                    sqlDaTahsilat = sqlCmdFat.ExecuteReader
                    If sqlDaTahsilat.Read Then
                        sTahsilatEvrakSeri = IfDBNull(sqlDaTahsilat("Tahsilat_EvrakSeri"), "")
                        nTahsilatEvrakSira = IfDBNull(sqlDaTahsilat("Tahsilat_EvrakSira"), 0)
                        nTahsilatRecNo = IfDBNull(sqlDaTahsilat("Tahsilat_RecNo"), 0)
                    End If

                    sqlDaTahsilat.Close()
                    sqlDaTahsilat.Dispose()
                End If

                ' No stored link means a new receipt is made for the grand total. A link that
                ' exists opens that receipt for editing with the same total.
                If nTahsilatRecNo = 0 Then
                    'Tahsilat makbuzu kesiliyor.
                    With New frmTahsilatMakbuzu
                        .FormNew(lblGenelToplam.Text, cCARI_HESAPLAR, _
                                 txtEvrakSeri.Text, txtEvrakSira.Text, _
                                 True)
                        If .Result = MsgBoxResult.Ok Then
                            ' When the receipt leaves part of the total unpaid, KayitOnGereksinim
                            ' decides on that remainder, and a False from it cancels the whole
                            ' save.
                            If .KalanFisTutar > 0 Then
                                If KayitOnGereksinim(.KalanFisTutar) = False Then
                                    .Dispose()
                                    Return False
                                End If
                            End If
                            ' These three values are kept so the invoice-receipt link can be
                            ' written once the header has a record number.
                            nTahsilatRecNo = .TahsilatReferansNo
                            sTahsilatEvrakSeri = .EvrakSeri
                            nTahsilatEvrakSira = .EvrakSira
                            .Dispose()
                        Else
                            .Dispose()
                            Return False
                        End If
                    End With
                Else
                    ' Reopens the linked receipt by type 1 with its stored series and number;
                    ' cancelling the edit cancels the invoice save too.
                    With New frmTahsilatMakbuzu
                        .EvrakTip = 1
                        .EvrakSeri = sTahsilatEvrakSeri
                        .EvrakSira = nTahsilatEvrakSira
                        .FormEdit(lblGenelToplam.Text)
                        If .Result = MsgBoxResult.Ok Then
                            .Dispose()
                        Else
                            .Dispose()
                            Return False
                        End If
                    End With
                End If
            End If
        End If

        '----------------------------------------------------------
        'Dövüz bilgileri alyn
        '----------------------------------------------------------
        nFaturaKur = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        ' A missing rate reads as 0 and is stored as 1 instead.
        If nFaturaKur = 0 Then nFaturaKur = 1

        lDovizCinsi = 0
        With srm
            If EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then
                .cha_EXIMkodu = cIHRACAT_DOSYALARI.ihr_kodu
            End If


            ' With cha_tpoz 1 the movement is booked to the cash box typed in cboKasa, and the
            ' currency comes from KASALAR. A box with no row or a null currency gives currency 0.
            ' Otherwise the account's code and currency are used.
            If .cha_tpoz = 1 Then
                .cha_kod = cboKasa.Text
                .cha_aciklama = cCARI_HESAPLAR.cari_unvan1
                sqlCmd = New SqlServerCe.SqlCeCommand
                sqlCmd.Connection = dbConnCE
                sqlCmd.CommandText = "SELECT kas_doviz_cinsi FROM KASALAR WHERE kas_kod = @kasa"
                sqlCmd.Parameters.Add(New SqlServerCe.SqlCeParameter("@kasa", Trim(cboKasa.Text)))
                sqlDaFatura = sqlCmd.ExecuteReader
                If sqlDaFatura.Read Then
                    lDovizCinsi = CLng(IfDBNull(sqlDaFatura("kas_doviz_cinsi"), 0))
                End If
                sqlDaFatura.Close()
                sqlDaFatura.Dispose()
                sqlCmd.Dispose()
                .cha_d_cins = lDovizCinsi
            Else
                .cha_kod = cCARI_HESAPLAR.cari_kod
                .cha_d_cins = cCARI_HESAPLAR.cari_doviz_cinsi
                lDovizCinsi = cCARI_HESAPLAR.cari_doviz_cinsi
            End If
            ' The rate follows the header currency, so a cash box uses the rate of its own
            ' currency.
            dKur = GetDovizKuru(lDovizCinsi, AktifDovizTuru)
            If dKur = 0 Then dKur = 1

            ' Whatever path is taken above, the account code is kept here, so a cash-box header
            ' still records which account it belongs to.
            .cha_ciro_cari_kodu = cCARI_HESAPLAR.cari_kod
            .cha_tarihi = dtTarih.Value.Date
            .cha_belge_tarih = dtBelgeTarih.Value.Date
            .cha_lastup_date = .cha_tarihi
            ' The stamp keeps the date part of the document date and adds the current hour, minute
            ' and second. A document dated on the picker and saved at 14:05:09 gets that day at
            ' 14:05:09.
            .cha_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .cha_lastup_date)
            .cha_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .cha_lastup_date)
            .cha_lastup_date = DateAdd(DateInterval.Second, Now.Second, .cha_lastup_date)
            .cha_d_kur = dKur
            .cha_altd_kur = nFaturaKur
            .cha_vade = 0
            .cha_evrakno_seri = txtEvrakSeri.Text
            .cha_evrakno_sira = txtEvrakSira.Text

            .cha_satici_kodu = cCARI_PERSONEL_TANIMLARI.cari_per_kod
            .cha_srmrkkodu = cSORUMLULUK_MERKEZLERI.som_kod

            ' The description rows below are matched and written with this value as egk_dosyano.
            .cha_fileid = 51
            .cha_create_user = 1
            .cha_lastup_user = 1

            .cha_d_kurtar = DateSerial(1899, 12, 30)
            .cha_fis_tarih = DateSerial(1899, 12, 30)
            .cha_reftarihi = DateSerial(1899, 12, 30)
            .cha_vardiya_tarihi = DateSerial(1899, 12, 30)
            .cha_karsid_kur = 1
            .cha_belge_no = txtBelgeNo.Text
            ' Every total is zeroed before the line loop adds into it, so saving an existing
            ' header again recomputes the sums instead of adding to the stored ones.
            .cha_aratoplam = 0
            .cha_ft_iskonto1 = 0
            .cha_ft_iskonto2 = 0
            .cha_ft_iskonto3 = 0
            .cha_ft_iskonto4 = 0
            .cha_ft_iskonto5 = 0
            .cha_ft_iskonto6 = 0
            .cha_ft_masraf1 = 0
            .cha_ft_masraf2 = 0
            .cha_ft_masraf3 = 0
            .cha_ft_masraf4 = 0
            .cha_vergi1 = 0
            .cha_vergi2 = 0
            .cha_vergi3 = 0
            .cha_vergi4 = 0
            .cha_vergi5 = 0
            .cha_vergi6 = 0
            .cha_vergi7 = 0
            .cha_vergi8 = 0
            .cha_vergi9 = 0
            .cha_vergi10 = 0
            .cha_miktari = 0
            ' This replaces the 0 written to cha_vade earlier, so the chosen payment plan is what
            ' gets stored.
            .cha_vade = sngVadeOp
            ' For a cash-box header this replaces the account title set above with the form's
            ' description text.
            .cha_aciklama = txtAciklama.Text
        End With

        With evrakAciklamalar
            ' Existing description rows for this document are always deleted first. The rows are
            ' then re-inserted only when at least one of the ten boxes has non-blank text, so
            ' clearing every box removes them.
            sqlCmdFat.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = " + _
                 CStr(srm.cha_fileid) + " AND egk_evr_tip=" + CStr(srm.cha_evrak_tip) + _
                 " AND egk_hareket_tip = " + CStr(srm.cha_tip) + _
                 " AND egk_evr_seri = @seri" + _
                 " AND egk_evr_sira = " + CStr(CLng(txtEvrakSira.Text))
            sqlCmdFat.Parameters.Clear()
            sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", txtEvrakSeri.Text & ""))
            sqlCmdFat.ExecuteNonQuery()
            If Not Trim(txtAciklama1.Text) = "" Or _
               Not Trim(txtAciklama2.Text) = "" Or _
               Not Trim(txtAciklama3.Text) = "" Or _
               Not Trim(txtAciklama4.Text) = "" Or _
               Not Trim(txtAciklama5.Text) = "" Or _
               Not Trim(txtAciklama6.Text) = "" Or _
               Not Trim(txtAciklama7.Text) = "" Or _
               Not Trim(txtAciklama8.Text) = "" Or _
               Not Trim(txtAciklama9.Text) = "" Or _
               Not Trim(txtAciklama10.Text) = "" Then
                .egk_dosyano = srm.cha_fileid
                .egk_evr_tip = srm.cha_evrak_tip
                .egk_hareket_tip = srm.cha_tip
                .egk_evr_seri = txtEvrakSeri.Text
                .egk_evr_sira = CLng(txtEvrakSira.Text)
                ' Apostrophes are turned into spaces in each of the ten description lines before
                ' Insert_Local.
                .egk_evracik1 = Replace(txtAciklama1.Text, "'", " ")
                .egk_evracik2 = Replace(txtAciklama2.Text, "'", " ")
                .egk_evracik3 = Replace(txtAciklama3.Text, "'", " ")
                .egk_evracik4 = Replace(txtAciklama4.Text, "'", " ")
                .egk_evracik5 = Replace(txtAciklama5.Text, "'", " ")
                .egk_evracik6 = Replace(txtAciklama6.Text, "'", " ")
                .egk_evracik7 = Replace(txtAciklama7.Text, "'", " ")
                .egk_evracik8 = Replace(txtAciklama8.Text, "'", " ")
                .egk_evracik9 = Replace(txtAciklama9.Text, "'", " ")
                .egk_evracik10 = Replace(txtAciklama10.Text, "'", " ")

                .Insert_Local()

            End If

        End With

        'Fatura calclandyrlyyor
        For lX = 0 To clSTOK_HAREKETLERI.Count - 1


            ' Each stock line adds its amount, six discounts and four expenses into the header.
            ' Its tax plus expense tax goes to the header tax slot named by sth_vergi_pntr; a
            ' pointer outside 1 to 10 adds no tax.
            sh = CType(clSTOK_HAREKETLERI.Item(lX), clsSTOK_HAREKETLERI)

            With srm
                .cha_aratoplam = .cha_aratoplam + sh.sth_tutar
                .cha_ft_iskonto1 = .cha_ft_iskonto1 + sh.sth_iskonto1
                .cha_ft_iskonto2 = .cha_ft_iskonto2 + sh.sth_iskonto2
                .cha_ft_iskonto3 = .cha_ft_iskonto3 + sh.sth_iskonto3
                .cha_ft_iskonto4 = .cha_ft_iskonto4 + sh.sth_iskonto4
                .cha_ft_iskonto5 = .cha_ft_iskonto5 + sh.sth_iskonto5
                .cha_ft_iskonto6 = .cha_ft_iskonto6 + sh.sth_iskonto6

                .cha_ft_masraf1 = .cha_ft_masraf1 + sh.sth_masraf1
                .cha_ft_masraf2 = .cha_ft_masraf2 + sh.sth_masraf2
                .cha_ft_masraf3 = .cha_ft_masraf3 + sh.sth_masraf3
                .cha_ft_masraf4 = .cha_ft_masraf4 + sh.sth_masraf4

                Select Case sh.sth_vergi_pntr
                    Case 1 : .cha_vergi1 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 2 : .cha_vergi2 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 3 : .cha_vergi3 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 4 : .cha_vergi4 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 5 : .cha_vergi5 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 6 : .cha_vergi6 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 7 : .cha_vergi7 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 8 : .cha_vergi8 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 9 : .cha_vergi9 += sh.sth_vergi + sh.sth_masraf_vergi
                    Case 10 : .cha_vergi10 += sh.sth_vergi + sh.sth_masraf_vergi
                End Select
            End With
        Next


        ' Total is subtotal minus all discounts plus all taxes and expenses. For example, subtotal
        ' 100, discount1 10, tax1 16.2 and expense1 5 give 111.2.
        srm.cha_meblag = srm.cha_aratoplam - srm.cha_ft_iskonto1 - srm.cha_ft_iskonto2 - _
                         srm.cha_ft_iskonto3 - srm.cha_ft_iskonto4 - srm.cha_ft_iskonto5 - _
                         srm.cha_ft_iskonto6 + srm.cha_vergi1 + srm.cha_vergi2 + _
                         srm.cha_vergi3 + srm.cha_vergi4 + srm.cha_vergi5 + srm.cha_vergi6 + _
                         srm.cha_vergi7 + srm.cha_vergi8 + srm.cha_vergi9 + srm.cha_vergi10 + _
                         srm.cha_ft_masraf1 + srm.cha_ft_masraf2 + srm.cha_ft_masraf3 + _
                         srm.cha_ft_masraf4

        ' For trade types 1 and 2, or account kind 4, the subtotal is replaced by the full total,
        ' so both fields hold the same figure.
        If srm.cha_ticaret_turu = 2 Or srm.cha_ticaret_turu = 1 Or srm.cha_cari_cins = 4 Then srm.cha_aratoplam = srm.cha_meblag

        With srm
            ' A record number of 0 means the header has never been saved, so it is inserted; any
            ' other value updates the stored record.
            If .cha_RECno = 0 Then
                'INSERT
                If bCariBakiyeler = True Then 'Baki dkkat ediyor
                    ' The balance is read, changed in memory and written back as an absolute
                    ' figure. Type 0 adds the total and any other type subtracts it, so balance
                    ' 500 with total 111.2 and type 0 becomes 611.2. With no balance row the read
                    ' gives 0 and the UPDATE matches nothing.
                    If .cha_tpoz = 0 And .bTransfer = 0 Then
                        sqlCmdFat.CommandText = "SELECT mIslemBakiye FROM CARI_HESAPLAR_BAKIYE " + _
                                         "WHERE cari_kod = @kod"
                        sqlCmdFat.Parameters.Clear()
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", cCARI_HESAPLAR.cari_kod & ""))
                        sqlDaFatura = sqlCmdFat.ExecuteReader
                        If sqlDaFatura.Read Then
                            dblCariBakiye = CDbl(IfDBNull(sqlDaFatura("mIslemBakiye"), 0))
                        End If
                        sqlDaFatura.Close()
                        sqlDaFatura.Dispose()

                        If .cha_tip = 0 Then
                            sqlCmdFat.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye = " + CommaToPoint(dblCariBakiye + .cha_meblag) + " " + _
                                                  "WHERE cari_kod = @kod"
                        Else
                            sqlCmdFat.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye = " + CommaToPoint(dblCariBakiye - .cha_meblag) + " " + _
                                                  "WHERE cari_kod = @kod"
                        End If

                        ' The @kod parameter added for the SELECT is still attached, and the
                        ' UPDATE reuses it.
                        sqlCmdFat.ExecuteNonQuery()
                    End If
                End If

                .cha_create_date = .cha_tarihi
                .cha_create_date = DateAdd(DateInterval.Hour, Now.Hour, .cha_create_date)
                .cha_create_date = DateAdd(DateInterval.Minute, Now.Minute, .cha_create_date)
                .cha_create_date = DateAdd(DateInterval.Second, Now.Second, .cha_create_date)

                ' The CARI_HAREKETLER row is written after Insert_Local, and car_carhar_refid
                ' takes cha_RECno as it stands at that point.
                .Insert_Local()
                'Caro Hareket yaplyor
                If bCariHesapHar = True Then
                    ' The movement amount is positive only for type 0 outside a transfer;
                    ' otherwise it is negated, so a total of 111.2 with type 1 is written as
                    ' -111.2.
                    If .cha_tip = 0 And .bTransfer = 0 Then
                        dblCariIslemTutar = .cha_meblag
                    Else
                        dblCariIslemTutar = .cha_meblag * -1
                    End If
                    If .cha_tpoz = 0 And .bTransfer = 0 Then
                        sqlCmdFat.CommandText = "INSERT INTO CARI_HAREKETLER " + _
                                             "(car_kod,car_tarih,car_islem,car_tutar,car_aciklama,car_serino,car_sirano,car_satici_kod,car_carhar_refid) " + _
                                                 " VALUES (" + _
                                                     "@kod," + _
                                                     SQLDateTime(.cha_tarihi) + "," + _
                                                     "'" + GetEvrakTuruKisa(EvrakTuru) + "', " + _
                                                     CommaToPoint(dblCariIslemTutar) + "," + _
                                                     "@aciklama,@seri," + CStr(.cha_evrakno_sira) + _
                                                     ",@satici," + _
                                                     CStr(.cha_RECno) + " " + _
                                                     ")"
                        sqlCmdFat.Parameters.Clear()
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", .cha_kod & ""))
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@aciklama", .cha_aciklama & ""))
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", .cha_evrakno_seri & ""))
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@satici", .cha_satici_kodu & ""))
                        sqlCmdFat.ExecuteNonQuery()
                    End If
                End If
            Else
                'UPDATE
                If bCariBakiyeler = True Then
                    'Cari hesap bakiyesine yaz
                    If .cha_tpoz = 0 And .bTransfer = 0 Then

                        If .cha_tip = 0 Then
                            ' On update only the change is applied, the new total minus oldTutar.
                            ' With oldTutar 100 and a new total of 120, type 0 adds 20 and any
                            ' other type subtracts 20.
                            sqlCmdFat.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye=mIslemBakiye + " + _
                                                     CommaToPoint(.cha_meblag - oldTutar) + _
                                                     " WHERE cari_kod = @kod"
                        Else
                            sqlCmdFat.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye=mIslemBakiye - " + _
                                                     CommaToPoint(.cha_meblag - oldTutar) + _
                                                     " WHERE cari_kod = @kod"
                        End If
                        sqlCmdFat.Parameters.Clear()
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", cCARI_HESAPLAR.cari_kod & ""))
                        sqlCmdFat.ExecuteNonQuery()
                    End If
                End If

                'Cari hesap Hareketine yaz
                If bCariHesapHar = True Then
                    If .cha_tip = 0 And .bTransfer = 0 Then
                        dblCariIslemTutar = .cha_meblag
                    Else
                        dblCariIslemTutar = .cha_meblag * -1
                    End If

                    If .cha_tpoz = 0 And .bTransfer = 0 Then
                        ' The existing movement row is found by car_carhar_refid, the header's
                        ' record number; if no row matches, nothing is written.
                        sqlCmdFat.CommandText = "UPDATE CARI_HAREKETLER SET " + _
                                             "car_kod = @kod," + _
                                             "car_tarih = " + SQLDateTime(.cha_tarihi) + "," + _
                                             "car_islem = '" + GetEvrakTuruKisa(EvrakTuru) + "'," + _
                                             "car_tutar = " + CommaToPoint(dblCariIslemTutar) + "," + _
                                             "car_aciklama = @aciklama," + _
                                             "car_serino = @seri," + _
                                             "car_sirano = " + CStr(.cha_evrakno_sira) + "," + _
                                             "car_satici_kod = @satici" + _
                                             " WHERE car_carhar_refid = " + CStr(.cha_RECno) + ""
                        sqlCmdFat.Parameters.Clear()
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", .cha_kod & ""))
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@aciklama", .cha_aciklama & ""))
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", .cha_evrakno_seri & ""))
                        sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@satici", .cha_satici_kodu & ""))
                        sqlCmdFat.ExecuteNonQuery()
                    End If
                End If

                ' On update, the quantities kept in arStokMiktar go through StokBakiyeGuncelle
                ' with False. This happens before the line loop below calls it with True for the
                ' current quantities.
                If bStokBakiyeleri Then

                    'Stok bakiyelendirilecek
                    For ix = 0 To arStokMiktar.Count - 1
                        StokMiktar1 = arStokMiktar.Item(ix)
                        StokBakiyeGuncelle(StokMiktar1.dep_no_kaynak, StokMiktar1.sto_kod, _
                                           StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)
                    Next

                End If

                ' The header record itself is updated only after its balance, movement and stock
                ' side tables.
                .Update_Local()
            End If 'If .cha_RECno = 0 Then
            ' After Insert_Local or Update_Local this holds the header's record number, which the
            ' receipt link below needs.
            lCarHesRefId = .cha_RECno

        End With

        '------------------------------------------------------------------
        'Tahsilat Faturasınn tum tahsilat baralntlarn yaz
        'Yle bir durmda Bir fatura birden fazla tahsilat makbuz ile kapatyo olabilir
        'Yada bir tahsilat Birden çok fatura kapatmış olur
        '------------------------------------------------------------------

        If Not lCarHesRefId = 0 And Not nTahsilatRecNo = 0 Then
            ' Any earlier link row for this invoice is deleted before the new one is inserted, so
            ' this path leaves one link row per invoice.
            sqlCmdFat.Parameters.Clear()
            sqlCmdFat.CommandText = "DELETE FROM tbFATURA_TAHSILAT_BAGLANTISI " + _
                                    "WHERE Fatura_RecNo=" + CStr(lCarHesRefId) + ""
            sqlCmdFat.ExecuteNonQuery()

            sqlCmdFat.CommandText = "INSERT INTO tbFATURA_TAHSILAT_BAGLANTISI " + _
                                    "(Fatura_RecNo,Tahsilat_RecNo,Tahsilat_EvrakSeri,Tahsilat_EvrakSira) VALUES (" + _
                                    CStr(lCarHesRefId) + "," + _
                                    CStr(nTahsilatRecNo) + ",@seri," + _
                                    CStr(nTahsilatEvrakSira) + ")"
            sqlCmdFat.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", sTahsilatEvrakSeri & ""))
            sqlCmdFat.ExecuteNonQuery()
        End If


        ' The order and dispatch quantities for this document are restored before the lines are
        ' rewritten, then reapplied from the new lines after the loop.
        SipSevkTesMiktarlariniEskiHalineGetir(GetAnaEvrakTuru(EvrakTuru), EvrakTuru, srm.cha_evrakno_seri, srm.cha_evrakno_sira)

        For lX = 0 To clSTOK_HAREKETLERI.Count - 1

            ' Size rows are taken at the same index as stock lines, so clBEDEN_HAREKETLERI must
            ' hold at least as many items, in the same order. A shorter list raises an error and
            ' ends in Err_.
            sh = clSTOK_HAREKETLERI.Item(lX)
            bak = clBEDEN_HAREKETLERI.Item(lX)
            sh = Sekille_STOK_HAREKETLERI(EvrakTuru, sh)
            ' Lines with a quantity of zero or less are skipped entirely; no stock row, size row
            ' or stock balance change is made for them.
            If sh.sth_miktar > 0 Then
                With sh
                    .sth_satirno = lX
                    .sth_fat_recid_dbcno = 0
                    ' Each line is tied to the header through its record number, which is why the
                    ' header is saved before this loop.
                    .sth_fat_recid_recno = srm.cha_RECno
                    .sth_cari_kodu = cCARI_HESAPLAR.cari_kod
                    .sth_tarih = srm.cha_tarihi
                    .sth_lastup_date = .sth_tarih
                    .sth_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_lastup_date)
                    .sth_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_lastup_date)
                    .sth_lastup_date = DateAdd(DateInterval.Second, Now.Second, .sth_lastup_date)
                    .sth_exim_kodu = srm.cha_EXIMkodu
                    .sth_evrakno_seri = srm.cha_evrakno_seri
                    .sth_evrakno_sira = srm.cha_evrakno_sira

                    ' The entry and exit warehouse are both set to the exit warehouse chosen on
                    ' the form.
                    .sth_giris_depo_no = cDEPOLAR_Cikis.dep_no
                    .sth_cikis_depo_no = cDEPOLAR_Cikis.dep_no


                    .sth_fileid = 16
                    .sth_belge_tarih = .sth_tarih
                    .sth_kur_tarihi = DateSerial(1899, 12, 30)
                    ' CByte raises an error for a currency code above 255, and the save ends in
                    ' Err_.
                    .sth_har_doviz_cinsi = CByte(lDovizCinsi)
                    .sth_stok_doviz_cinsi = 0
                    .sth_har_doviz_kuru = dKur
                    .sth_alt_doviz_kuru = nFaturaKur
                    .sth_stok_doviz_kuru = 1
                    .sth_malkbl_sevk_tarihi = .sth_tarih
                    .sth_belge_no = glb_sBelgeNo
                    .sth_cari_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
                    ' A line's own responsibility centre is kept, and only a blank one falls back
                    ' to the form's centre.
                    If .sth_stok_srm_merkezi = "" Then
                        .sth_stok_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
                    End If
                    .sth_fis_tarihi = DateSerial(1899, 12, 30)
                    ' An empty or non-numeric shipping address raises an error here, after the
                    ' header and earlier lines are already written.
                    .sth_adres_no = CInt(txtSevkAdresi.Text)
                    .sth_vardiya_tarihi = DateSerial(1899, 12, 30)
                    .sth_plasiyer_kodu = cCARI_PERSONEL_TANIMLARI.cari_per_kod
                    ' A line with its own payment plan keeps it, and only a line with 0 takes the
                    ' plan chosen on the form.
                    If sh.sth_odeme_op = 0 Then
                        .sth_odeme_op = sngVadeOp
                    Else
                        .sth_odeme_op = sh.sth_odeme_op
                    End If
                    If bStokBakiyeleri Then
                        ' Applies this line's quantity to the warehouse stock balance, with True.
                        StokBakiyeGuncelle(cDEPOLAR_Cikis.dep_no, .sth_stok_kod, .sth_tip, .sth_miktar, True)
                    End If

                    ' While the description is cut, a failing statement is skipped. The handler is
                    ' set back to Err_ before the rows are written.
                    On Error Resume Next

                    ' A description of 63 characters keeps its first 50.
                    If .sth_aciklama.Length > iAciklamaMaksimum Then
                        .sth_aciklama = .sth_aciklama.Substring(0, iAciklamaMaksimum)
                    End If

                    On Error GoTo Err_
                    ' A line that already has a record number is updated in place; a new line gets
                    ' a creation stamp built the same way as the header's and is inserted.
                    If Not .sth_RECno = 0 Then
                        .Update_Local()
                    Else
                        .sth_create_date = .sth_tarih
                        .sth_create_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_create_date)
                        .sth_create_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_create_date)
                        .sth_create_date = DateAdd(DateInterval.Second, Now.Second, .sth_create_date)
                        .Insert_Local()
                    End If

                End With

                ' The size row points at the stock line's record number and carries its quantity
                ' as BdnHar_HarGor.
                With bak
                    .BdnHar_DRECid_DBCno = 0
                    .BdnHar_DRECid_RECno = sh.sth_RECno
                    .BdnHar_fileid = 113
                    .BdnHar_HarGor = sh.sth_miktar
                    .BdnHar_Tipi = "S"
                    If .BdnHar_HarGor > 0 Then
                        If .BdnHar_RECno = 0 Then
                            .Insert_Local()
                        Else
                            .Update_Local()
                        End If
                    End If
                End With
            End If

        Next

        SipSevkTesMiktarlariniGuncelle(AnaEvrakTuru, EvrakTuru, srm.cha_evrakno_seri, srm.cha_evrakno_sira)

        ' Success is set before printing and the follow-up receipt prompt, so an error in either
        ' still shows the message but the function returns True.
        Kaydet_StokFatura = True

        ' The print question is skipped only when kisit_FaturaYazdirma is "0". When
        ' glb_bRptFaturaSorulsun is 1, the chosen report replaces glb_RptFatura before
        ' Fatura_Yazdir runs.
        If Not GetSetting("kisit_FaturaYazdirma", "") = "0" Then
            If MsgBox("Fişi yazdırmak ister misiniz?", MsgBoxStyle.YesNo, "Yazdır?") = MsgBoxResult.Yes Then
                If glb_bRptFaturaSorulsun = 1 Then
                    With New frmPrintDesigners
                        .FormShow(typAnaEvrakTuru.Fatura)
                        If .Result = MsgBoxResult.Ok Then
                            glb_RptFatura = .ReportName
                        End If
                        .Dispose()
                    End With
                End If

                Call Fatura_Yazdir()
            End If
        End If

        ' Lets pending window messages be processed after the print dialogs close and before any
        ' further prompt.
        System.Windows.Forms.Application.DoEvents()


        ' The follow-up receipt is offered only for a form opened as new and when
        ' glb_bFisKydndnSonraTahsilatSor is 1; it opens with no invoice data.
        If Me._FormType = FormType._New Then
            If glb_bFisKydndnSonraTahsilatSor = 1 Then
                If MsgBoxResult.Yes = MsgBox("Tahsilat fişi kesmek ister misiniz?", _
                                             MsgBoxStyle.YesNo, _
                                             Nothing) Then
                    With New frmTahsilatMakbuzu
                        .FormNew()
                        .Dispose()
                    End With
                End If
            End If
        End If


        Exit Function
' Shows the error number and description; the return value is whatever Kaydet_StokFatura held when
' the error happened.
Err_:
        MsgBox("(Kaydet_StokFatura) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
