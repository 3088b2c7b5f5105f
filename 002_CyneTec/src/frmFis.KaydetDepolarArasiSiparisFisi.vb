' Saves an inter-warehouse order document from the form's stock-movement lines into local SQL
' Server CE tables, and asks how to handle an invoice whose total exceeds the amount collected.
' Each line in clSTOK_HAREKETLERI is passed through Sekille_STOK_HAREKETLERI. The first line
' decides whether a duplicate serial/sequence check runs. Every line with positive quantity is
' then inserted or updated as a DEPOLAR_ARASI_SIPARISLER row, together with the
' clBEDEN_HAREKETLERI entry at the same index. The document's explanation rows are rewritten once,
' and printing uses the record number of the last saved line.
Imports System.Data.SqlServerCe
Imports System.Math
Imports CommDev

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


#Region "Record Save (Deposal Intermediate Order)"
    Private Function Kaydet_DepolarArasiSiparisFisi()
        ' Any runtime error jumps to Hata_Renamed and shows the error number and text. The result
        ' stays False if the error comes before the end of the loop, and rows already written by
        ' this method are not undone here.
        On Error GoTo Hata_Renamed

        Kaydet_DepolarArasiSiparisFisi = False
        Dim BH As clsBEDEN_HAREKETLERI
        ' Inside the save loop this instance is replaced by the clBEDEN_HAREKETLERI item at the
        ' same index as the stock line.
        BH = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim cEvrakAciklamalari As New clsEVRAK_ACIKLAMALARI(True)
        ' Holds the ssip_RECno of the last processed line and is passed to the print routine.
        Dim FisInfo As Integer
        ' Makes the explanation delete and insert run once per document, on the first line with
        ' positive quantity.
        Dim bAciklamaKaydedildi As Boolean = False
        Dim Sth As clsSTOK_HAREKETLERI
        Dim sCommand1 As SqlServerCe.SqlCeCommand

        For ix As Long = 0 To clSTOK_HAREKETLERI.Count - 1
            Sth = clSTOK_HAREKETLERI.Item(ix)
            Sth = Sekille_STOK_HAREKETLERI(EvrakTuru, Sth)
        Next

        sCommand1 = New SqlServerCe.SqlCeCommand
        ' An empty collection makes Item(0) fail and go to the error handler. The duplicate check
        ' runs only for a new first line (RECno 0) or when the serial or sequence boxes no longer
        ' match that line, so re-saving an unchanged document skips it.
        Sth = clSTOK_HAREKETLERI.Item(0)
        If Sth.sth_RECno = 0 Or Sth.sth_evrakno_seri <> txtEvrakSeri.Text Or Sth.sth_evrakno_sira <> CLng(txtEvrakSira.Text) Then
            sCommand1.Connection = dbConnCE
            sCommand1.CommandText = "SELECT COUNT(*) as ToplamKayit FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_evrakno_seri=@seri AND ssip_evrakno_sira = " & CStr(CLng(txtEvrakSira.Text))
            sCommand1.Parameters.Clear()
            sCommand1.Parameters.Add(New SqlCeParameter("@seri", txtEvrakSeri.Text))
            ' A null count is treated as 0. Any existing row with the same serial and sequence
            ' stops the save before anything is written, and the result stays False.
            If IfDBNull(sCommand1.ExecuteScalar, 0) > 0 Then
                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & txtEvrakSeri.Text & "  Sıra No:" & txtEvrakSira.Text)
                Exit Function
            End If

        End If

        Dim clsDepolar_Siparis As clsDEPOLAR_ARASI_SIPARISLER
        For ix As Long = 0 To clSTOK_HAREKETLERI.Count - 1
            clsDepolar_Siparis = New clsDEPOLAR_ARASI_SIPARISLER(True)

            Sth = clSTOK_HAREKETLERI.Item(ix)
            ' clBEDEN_HAREKETLERI is read by the same index, so it must hold at least as many
            ' items as clSTOK_HAREKETLERI.
            BH = clBEDEN_HAREKETLERI.Item(ix)

            Sth = Sekille_STOK_HAREKETLERI(EvrakTuru, Sth)

            ' Lines with zero or negative quantity get no order row, no size movement and cannot
            ' trigger the explanation save. The quantity is also the divisor for the unit price
            ' below.
            If Sth.sth_miktar > 0 Then

                With clsDepolar_Siparis
                    .ssip_fileid = 86
                    .ssip_satirno = ix
                    .ssip_tarih = dtTarih.Value.Date
                    .ssip_belge_tarih = dtBelgeTarih.Value
                    .ssip_evrakno_seri = txtEvrakSeri.Text
                    .ssip_evrakno_sira = txtEvrakSira.Text
                    .ssip_girdepo = cDEPOLAR_Giris.dep_no
                    .ssip_cikdepo = cDEPOLAR_Cikis.dep_no

                    ' The document date with the current clock time added. A save at 14:05:09
                    ' stamps the chosen date at 14:05:09, not today's date.
                    .ssip_lastup_date = .ssip_tarih
                    .ssip_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .ssip_lastup_date)
                    .ssip_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .ssip_lastup_date)
                    .ssip_lastup_date = DateAdd(DateInterval.Second, Now.Second, .ssip_lastup_date)

                    .ssip_firmano = 0
                    .ssip_subeno = 0

                    .ssip_special1 = ""
                    .ssip_special2 = ""
                    .ssip_special3 = ""

                    .ssip_belgeno = txtBelgeNo.Text
                    .ssip_belge_tarih = dtBelgeTarih.Value

                    .ssip_RECno = Sth.sth_RECno
                    .ssip_teslim_tarih = Sth.sth_malkbl_sevk_tarihi
                    .ssip_stok_kod = Sth.sth_stok_kod
                    .ssip_miktar = Sth.sth_miktar
                    .ssip_birim_pntr = Sth.sth_birim_pntr
                    .ssip_aciklama = Sth.sth_aciklama
                    .ssip_tutar = Sth.sth_tutar
                    ' The unit price is derived from amount and quantity, e.g. 150 / 3 = 50. The
                    ' quantity is positive here because of the check above.
                    .ssip_b_fiyat = Sth.sth_tutar / Sth.sth_miktar

                    ' RECno 0 marks a new row, which also gets a creation stamp built the same way
                    ' as the last-update stamp. Any other value updates the existing row.
                    If .ssip_RECno = 0 Then
                        .ssip_create_date = .ssip_tarih
                        .ssip_create_date = DateAdd(DateInterval.Hour, Now.Hour, .ssip_create_date)
                        .ssip_create_date = DateAdd(DateInterval.Minute, Now.Minute, .ssip_create_date)
                        .ssip_create_date = DateAdd(DateInterval.Second, Now.Second, .ssip_create_date)
                        .Insert_Local()
                    Else
                        .Update_Local()
                    End If
                    FisInfo = .ssip_RECno
                End With

                If Not bAciklamaKaydedildi Then
                    bAciklamaKaydedildi = True
                    With cEvrakAciklamalari


                        sCommand1.Connection = dbConnCE
                        ' Existing explanations for this document (file 86, same serial and
                        ' sequence) are always removed first. If all ten boxes are blank, the
                        ' document ends up with no explanation row.
                        sCommand1.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = 86 AND egk_evr_seri = @seri AND egk_evr_sira = " & CStr(CLng(txtEvrakSira.Text))
                        sCommand1.Parameters.Clear()
                        sCommand1.Parameters.Add(New SqlCeParameter("@seri", txtEvrakSeri.Text))
                        sCommand1.ExecuteNonQuery()

                        If Trim(txtAciklama1.Text) <> "" Or Trim(txtAciklama2.Text) <> "" Or Trim(txtAciklama3.Text) <> "" Or Trim(txtAciklama4.Text) <> "" Or Trim(txtAciklama5.Text) <> "" Or Trim(txtAciklama6.Text) <> "" Or Trim(txtAciklama7.Text) <> "" Or Trim(txtAciklama8.Text) <> "" Or Trim(txtAciklama9.Text) <> "" Or Trim(txtAciklama10.Text) <> "" Then
                            ' The file, document type and movement type are taken from the first
                            ' line that reached this point.
                            .egk_dosyano = Sth.sth_fileid
                            .egk_evr_tip = Sth.sth_evraktip
                            .egk_hareket_tip = Sth.sth_tip
                            .egk_evr_seri = txtEvrakSeri.Text
                            .egk_evr_sira = CLng(txtEvrakSira.Text)

                            ' Apostrophes are replaced by spaces in each of the ten texts before
                            ' storing.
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
                End If

                ' The size movement is linked to the order row through its RECno and carries the
                ' line's quantity. It is inserted when its own RECno is 0 and updated otherwise.
                With BH
                    .BdnHar_DRECid_DBCno = 0
                    .BdnHar_DRECid_RECno = clsDepolar_Siparis.ssip_RECno
                    .BdnHar_fileid = 113
                    .BdnHar_HarGor = Sth.sth_miktar
                    .BdnHar_Tipi = "B"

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

        ' The result is set to True before printing, so an error while printing still leaves the
        ' save reported as done.
        Kaydet_DepolarArasiSiparisFisi = True

        ' Printing is offered only when kisit_StokFisYazdirma is nonzero. It prints without asking
        ' when glb_bFislerSoruSorulmadanYazdirilsin is 1 and otherwise asks the user.
        If kisit_StokFisYazdirma <> 0 Then
            If glb_bFislerSoruSorulmadanYazdirilsin = 1 Then
                DepolarArasiSiparisFisi_Yazdir(FisInfo)
            Else
                If MsgBox("Fişi yazdırmak ister misiniz?", MsgBoxStyle.YesNo, "Yazdır?") = vbYes Then
                    DepolarArasiSiparisFisi_Yazdir(FisInfo)
                End If
            End If
        End If

        Exit Function
Hata_Renamed:
        MsgBox("(Kaydet_DepolarArasiSiparisFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

#Region "Iskonto"
    ''' <summary>
    ''' Returns True to go on saving and False to stop. Answering Yes to the first prompt, or No to
    ''' both prompts, returns True. Choosing the discount route returns True only if a free discount
    ''' slot was found.
    ''' </summary>
    Private Function KayitOnGereksinim(ByVal KalanTahsilatTutari As Double) As Boolean
        KayitOnGereksinim = False
        Dim cevap As MsgBoxResult
        Dim IskontoUygulandi As Boolean = False
        Dim IskontoYuzdesi As Double
        cevap = MsgBox("Fatura tutarı Tahsilat turarından yüksek!" & vbNewLine & "Fatura bu şekilde kaydedilsinmi?", MsgBoxStyle.YesNo)
        If cevap = vbNo Then
            Dim cevap2 As MsgBoxResult
            cevap2 = MsgBox("Fatura tutarı Tahsilat turarından yüksek!" & vbNewLine & "Kalan tutarı indirim olarak yansıtmak istermisiniz ?", MsgBoxStyle.YesNo)
            If cevap2 = vbYes Then
                For i As Integer = 1 To 6
                    ' Picks the first of the six slots that is editable at line or general level
                    ' and whose mIskonto value is 0. The remaining amount goes into that slot, and
                    ' the loop ends.
                    If (bEditIndirimSatir(i) Or bEditIndirimGenel(i)) And mIskonto(i) = 0 Then
                        ' The remaining amount as a percentage of the grand total. For example, 25
                        ' remaining on a total of 200 gives 12.5, written to the slot's textbox
                        ' and then applied.
                        IskontoYuzdesi = (KalanTahsilatTutari * 100) / lblGenelToplam.Text
                        If i = 1 Then
                            txtIskonto1.Text = IskontoYuzdesi
                        ElseIf i = 2 Then
                            txtIskonto2.Text = IskontoYuzdesi
                        ElseIf i = 3 Then
                            txtIskonto3.Text = IskontoYuzdesi
                        ElseIf i = 4 Then
                            txtIskonto4.Text = IskontoYuzdesi
                        ElseIf i = 5 Then
                            txtIskonto5.Text = IskontoYuzdesi
                        ElseIf i = 6 Then
                            txtIskonto6.Text = IskontoYuzdesi
                        End If

                        ApplyIskonto(i, True, False, 1)
                        IskontoUygulandi = True
                        Exit For
                    End If
                Next
                ' When no slot qualifies, the user is told to rearrange the discounts and the save
                ' is stopped with False.
                If IskontoUygulandi = False Then
                    MsgBox("Tüm iskonto alanları kullanılmış. Lütfen İskontoları tekrar düzenleyin !", MsgBoxStyle.Exclamation)
                    Exit Function
                End If
            End If

        End If
        KayitOnGereksinim = True

    End Function

#End Region

End Class
