' Saves a stock movement document that moves goods from an exit depot to an entry depot, then
' optionally fills a print table and prints it. The form supplies the data in parallel lists:
' clSTOK_HAREKETLERI, clBEDEN_HAREKETLERI and clSTOKLAR are all read by the same index, so they
' must stay aligned. The steps run in a fixed order. First the document number is checked for
' duplicates, then the balances from the saved quantities in arStokMiktar are reversed and the old
' size rows and order quantities are undone. Only then is each line written and its balance
' reapplied, and the order quantities are recomputed for the new number. While printing, the loop
' also collects per-line rows and running totals in locals; these are written to
' tmpAmbarFisiPrint, and one final UPDATE stamps the document totals onto every row.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True once every line is written and the order quantities are updated. It returns
    ''' False when the series and sequence number are already used, and also when an error jumps to
    ''' HataVar before that point. The result is set to True before the print step runs.
    ''' </summary>
    Private Function Kaydet_AmbarFisi() As Boolean
        ' Any runtime error from here on jumps to HataVar, except inside the short On Error Resume
        ' Next window around the note cut.
        On Error GoTo HataVar

        Dim lcAmbarAktarimTeslimTarihi As Double
        Dim sAmbarAktar_mas1_belgeno As String
        Dim lcAmbarGCMasrafDOC_Aktarim_Tarihi As Date
        Dim sAmbarAktar_mas1_proje_kodu As String
        Dim AmbarAktar_bagli_efatura_gib_senaryo_tipi As Integer

        Dim dblAmbarAktar_ToplamIskonto As Double
        Dim dblAmbarAktar_ToplamMasraf As Double
        Dim dblAmbarAktar_ToplamVergi As Double
        Dim dblAmbarAktar_ToplamVergi0 As Double
        Dim dblAmbarAktar_ToplamVergi1 As Double
        Dim dblAmbarAktar_ToplamVergi2 As Double
        Dim dblAmbarAktar_ToplamVergi3 As Double
        Dim dblAmbarAktar_ToplamVergi4 As Double
        Dim dblAmbarAktar_ToplamVergi5 As Double
        Dim dblAmbarAktar_ToplamVergi6 As Double
        Dim dblAmbarAktar_ToplamVergi7 As Double
        Dim dblAmbarAktar_ToplamVergi8 As Double
        Dim dblAmbarAktar_ToplamVergi9 As Double
        Dim dblAmbarAktar_ToplamVergi10 As Double

        Dim dblAmbarAktar_Miktar As Double
        Dim dblAmbarAktar_Birim As String
        Dim cAmbarAktar_StokMiktar As StokMiktar

        Dim cIS As clsBEDEN_HAREKETLERI
        Dim cEK As clsEVRAK_ACIKLAMALARI
        Dim sDepoAdi_Cikis As String
        Dim sDepoAdi_Giris As String
        Dim cmdSsce As SqlCeCommand
        Dim cmdSsce2 As SqlCeCommand
        Dim cmdSsce3 As SqlCeCommand
        Dim cmdSql As SqlCommand
        Dim sProje_Adi As String
        Dim lSatirNo As Long
        Dim TopIskonto As Double
        Dim TopMasraf As Double
        Dim TopVergi As Double
        Dim bEh As Boolean
        Dim lKayit As Long
        Dim cSTH As clsSTOK_HAREKETLERI
        Dim dblKur As Double
        Dim sTemp As String
        Dim lAmbar_Satir As Integer
        Dim iCounter As Integer
        Dim sBirim As String
        Dim sBarkod As String

        Dim dblAraToplam As Double
        Dim lArvi As Long
        Dim Rec_tmpAmbarFisiPrint As Long

        Dim dblIskonto1 As Double
        Dim dblIskonto2 As Double
        Dim dblIskonto3 As Double
        Dim dblIskonto4 As Double
        Dim dblIskonto5 As Double
        Dim dblIskonto6 As Double

        Dim dblIskontoTop1 As Double
        Dim dblIskontoTop2 As Double
        Dim dblIskontoTop3 As Double
        Dim dblIskontoTop4 As Double
        Dim dblIskontoTop5 As Double
        Dim dblIskontoTop6 As Double

        Dim dblIskonto1Yuzde As Double
        Dim dblIskonto2Yuzde As Double
        Dim dblIskonto3Yuzde As Double
        Dim dblIskonto4Yuzde As Double
        Dim dblIskonto5Yuzde As Double
        Dim dblIskonto6Yuzde As Double

        Dim sIskontoAciklama As String

        Dim dblMiktar As Double
        Dim dblTutar As Double
        Dim cITEM As clsItemList
        Dim lVergiTip As Long
        Dim dblVergi As Double
        Dim dblVergi0 As Double
        Dim dblVergi1 As Double
        Dim dblVergi2 As Double
        Dim dblVergi3 As Double
        Dim dblVergi4 As Double
        Dim dblVergi5 As Double
        Dim dblVergi6 As Double
        Dim dblVergi7 As Double
        Dim dblVergi8 As Double
        Dim dblVergi9 As Double
        Dim dblVergi10 As Double

        Dim dblAraToplamPrint As Double
        Dim dblToplamIskonto As Double
        Dim dblToplamMasraf As Double
        Dim dblToplamVergi As Double
        Dim dblMatrah As Double
        Dim dblNetTotal As Double
        Dim sPersonel As String
        Dim iFisTip As Integer

        Dim lammar As Long
        Dim najstr As String


        ' Default result; only the assignment just before printing turns it into True.
        Kaydet_AmbarFisi = False
        ' Maximum length kept for each line's sth_aciklama; for example, a 60-character note is
        ' cut to its first 50.
        Dim nLen As Integer = 50

        ' cEK keeps this instance and is used for the document note insert. cSTH and cIS are later
        ' replaced by items taken from the form's collections.
        cSTH = New clsSTOK_HAREKETLERI(True) 'amb fisi
        cIS = New clsBEDEN_HAREKETLERI(True)
        cEK = New clsEVRAK_ACIKLAMALARI(True)

        ' Turned on only when the user asks for printing and the print table can be set up. It
        ' gates the whole print path: discount detection, print rows, totals and the report.
        Dim bPrint As Boolean = False

        Dim cmdTemp As SqlCeCommand = New SqlCeCommand
        lSatirNo = 0
        Dim dblBirimFiyat As Double = 0

        Dim cmdTemp2 As SqlCeCommand = New SqlCeCommand
        Dim cmdTemp3 As SqlCommand = New SqlCommand

        Dim sGtipar_Kodu As String = ""

        Dim dblToplamBirim As Double = 0
        Dim dblToplamBirim2 As Double = 0
        Dim bIsInsert As Boolean

        Dim bIskontolu As Boolean = False
        bEh = False
        Dim bHasDivided As Boolean = False
        ' Collects grouped print rows when glb_bYazdirmadaRenkBedenGrupla is 1. Lines with the
        ' same stock code and unit are merged into one clsItemList here, and the rows are written
        ' only after the save loop.
        Dim arAmbarFisiSatir As ArrayList = New ArrayList
        ' Marks that the current line still needs a new grouped row. It is set to False when a
        ' merge happens and reset to True right after, so each line starts fresh.
        bIsInsert = True

        ' Depot names with apostrophes replaced by spaces; they fill the GirisDepo and CikisDepo
        ' columns of every print row.
        Dim sGirisDepo = Replace(cDEPOLAR_Giris.dep_adi, "'", " ")
        Dim sCikisDepo = Replace(cDEPOLAR_Cikis.dep_adi, "'", " ")

        ' cmdTemp works on the local CE connection and is reused for every print-table INSERT and
        ' for the final totals UPDATE.
        cmdTemp.Connection = dbConnCE


        ' Printing is offered only when kisit_StokFisYazdirma is set. If Create_tmpAmbarFisiPrint
        ' fails, printing is dropped, but the save itself still goes on.
        If kisit_StokFisYazdirma Then
            'yazdır?
            If MsgBox("Kaydedildikten sonra yazdırılsın mı?", MsgBoxStyle.YesNo, "Yazdır?") = MsgBoxResult.Yes Then
                bPrint = True
                'tmpAmbarFisiPrint tablosunun setlenmesi
                If Not Create_tmpAmbarFisiPrint() Then
                    bPrint = False
                End If

            End If
        End If

        'satir iskontosu params
        If bPrint Then

            ' bIskontolu becomes True as soon as one of the six discount amount boxes holds a
            ' positive number, and the later boxes are then not checked. Non-numeric text counts
            ' as no discount. The flag only decides whether per-line discount values and
            ' percentages are gathered for printing.
            If IsNumeric(txtIskontoTutar1.Text) Then
                If CDbl(txtIskontoTutar1.Text) > 0 Then
                    bIskontolu = True
                End If
            End If

            If Not bIskontolu Then

                If IsNumeric(txtIskontoTutar2.Text) Then
                    If CDbl(txtIskontoTutar2.Text) > 0 Then
                        bIskontolu = True
                    End If
                End If

            End If

            If Not bIskontolu Then

                If IsNumeric(txtIskontoTutar3.Text) Then
                    If CDbl(txtIskontoTutar3.Text) > 0 Then
                        bIskontolu = True
                    End If
                End If

            End If

            If Not bIskontolu Then

                If IsNumeric(txtIskontoTutar4.Text) Then
                    If CDbl(txtIskontoTutar4.Text) > 0 Then
                        bIskontolu = True
                    End If
                End If

            End If

            If Not bIskontolu Then

                If IsNumeric(txtIskontoTutar5.Text) Then
                    If CDbl(txtIskontoTutar5.Text) > 0 Then
                        bIskontolu = True
                    End If
                End If

            End If

            If Not bIskontolu Then

                If IsNumeric(txtIskontoTutar6.Text) Then
                    If CDbl(txtIskontoTutar6.Text) > 0 Then
                        bIskontolu = True
                    End If
                End If

            End If

        End If

        ' When this setting is "1", the balances are reversed from arStokMiktar before the save
        ' and reapplied for every line inside the loop. With any other value, StokBakiyeGuncelle
        ' is not called at all.
        If GetSetting("frmGuncelle.StokBakiye", "") = "1" Then
            bHasDivided = True
        Else
            bHasDivided = False
        End If


        ' The maximum is set only when there are at least two lines. With a single line the bar
        ' keeps its current maximum and the value stays 0.
        If clSTOK_HAREKETLERI.Count - 1 > 0 Then
            ProgressBar2.Maximum = clSTOK_HAREKETLERI.Count - 1
        End If

        ' ProgressBar1 walks from 1 to 9 through the stages of the save, and DoEvents lets the
        ' form repaint between them.
        ProgressBar1.Maximum = 9
        ProgressBar1.Value = 1
        Application.DoEvents()

        '*********************************
        '****Renk Detayli mi/Bedenli mi****
        For lammar = 0 To clSTOK_HAREKETLERI.Count - 1
            ProgressBar2.Value = lammar
            Application.DoEvents()
            ' bEh turns True if any stock in the document is size-tracked or color-detailed. It
            ' then drives the deletion of old size rows, the writing of new ones and the size and
            ' color lookup for printing.
            If CType(clSTOKLAR(lammar), clsSTOKLAR).sto_bedenli_takip <> 0 Or CType(clSTOKLAR(lammar), clsSTOKLAR).sto_renkDetayli <> 0 Then
                bEh = True
            End If
        Next

        ProgressBar2.Value = 0
        ProgressBar1.Value = 2
        Application.DoEvents()

        dblKur = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        ' A zero rate is replaced by 1, so the alternative cost division for type 2 lines never
        ' divides by zero.
        If dblKur = 0 Then dblKur = 1
        cmdSsce = New SqlCeCommand
        cmdSsce.Connection = dbConnCE

        ' The first line serves as a template for the header-level checks: its document type and
        ' record number decide the duplicate check and the old-row delete.
        cSTH = clSTOK_HAREKETLERI.Item(0)

        '******sekilleme*************
        cSTH = Sekille_STOK_HAREKETLERI(EvrakTuru, cSTH)

        ' For this document type the user chooses once for the whole document. Yes sets iFisTip to
        ' 1. No leaves it at its Integer default of 0, and that value is still written to sth_tip
        ' of every line in the save loop.
        If EvrakTuru = typEvrakTuru.AmbarFisi_StokVirmanFisi Then

            Dim _Aciklama As MsgBoxResult
            _Aciklama = MsgBox("Fiş tipi ÇIKIŞ olarak işaretlensin mi?", MsgBoxStyle.YesNo)
            If _Aciklama = MsgBoxResult.Yes Then
                iFisTip = 1
                cSTH.sth_tip = iFisTip
            End If

        End If

        '***************************

        '*********************************
        '*** evrak no kontrolu........
        '*********************************
        If cSTH.sth_RECno = 0 Or cSTH.sth_evrakno_seri <> txtEvrakSeri.Text _
            Or cSTH.sth_evrakno_sira <> CLng(txtEvrakSira.Text) Then

            ' The duplicate check runs when the first line is new, or when its saved series or
            ' sequence differs from the text boxes. It counts rows of the same document type with
            ' the typed series and sequence. CLng throws on non-numeric sequence text, and the
            ' error is handled at HataVar.
            cmdSsce.CommandText = "SELECT COUNT(*) as ToplamKayit " _
            & "FROM STOK_HAREKETLERI WHERE sth_evraktip= " & cSTH.sth_evraktip & " AND " _
            & " sth_evrakno_seri=@EvrakSeri AND sth_evrakno_sira = " _
            & CLng(txtEvrakSira.Text)
            cmdSsce.Parameters.Clear()
            cmdSsce.Parameters.AddWithValue("@EvrakSeri", txtEvrakSeri.Text)

            ' IfDBNull treats a null scalar as 0. Any count above 0 stops the save before anything
            ' has been written.
            If IfDBNull(cmdSsce.ExecuteScalar, 0) > 0 Then
                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf _
                & "Evrak Seri:" & txtEvrakSeri.Text & "  Sıra No:" & txtEvrakSira.Text)
                ' Both commands are released before leaving, and the result stays False.
                cmdSsce.Dispose()
                cmdTemp.Dispose()
                Exit Function
            End If
        End If

        ProgressBar1.Value = 3
        Application.DoEvents()


        ' Undo step for an already saved document, shown by a nonzero record number on the first
        ' line. Each saved quantity is passed back with a last argument of False, while the save
        ' loop passes True. A type 2 entry is sent first for the source depot with type 2, then
        ' for the target depot after its sth_tip is set to 0. Every other type touches only the
        ' source depot.
        If bHasDivided Then
            cSTH = clSTOK_HAREKETLERI.Item(0)
            ' A nonzero Long is read as True here, so only documents that already have a record
            ' number are undone.
            If cSTH.sth_RECno Then
                If arStokMiktar.Count - 1 > 0 Then
                    ProgressBar2.Maximum = arStokMiktar.Count - 1
                End If
                For lArvi = 0 To arStokMiktar.Count - 1
                    ProgressBar2.Value = lArvi
                    Application.DoEvents()
                    ' StokMiktar1 is a form-level variable, and it holds the current entry for
                    ' both calls below.
                    StokMiktar1 = arStokMiktar.Item(lArvi)
                    If StokMiktar1.sth_tip = 2 Then
                        StokBakiyeGuncelle(StokMiktar1.dep_no_kaynak, StokMiktar1.sto_kod, StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)
                        StokMiktar1.sth_tip = 0
                        StokBakiyeGuncelle(StokMiktar1.dep_no_hedef, StokMiktar1.sto_kod, StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)
                    Else
                        StokBakiyeGuncelle(StokMiktar1.dep_no_kaynak, StokMiktar1.sto_kod, StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)
                    End If
                Next
            End If
        End If
        ProgressBar2.Value = 0
        ProgressBar1.Value = 4
        Application.DoEvents()


        ' Old size rows are removed only when a previous sequence number exists and some stock
        ' uses size or color. The subquery picks the stock rows by the current document type, the
        ' old series (Nothing is passed as an empty string) and the old sequence. Those rows'
        ' record numbers select the "S" size rows to delete.
        If oldEvrakSiraNo > 0 And bEh Then

            cmdSsce.CommandText = "DELETE FROM BEDEN_HAREKETLERI " _
            & "WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno IN " _
            & "(SELECT sth_RecNo FROM STOK_HAREKETLERI WHERE sth_evraktip= " _
            & cSTH.sth_evraktip & _
            " AND  sth_evrakno_seri=@EvrakSeri AND " _
            & "sth_evrakno_sira = " & oldEvrakSiraNo & ")"
            cmdSsce.Parameters.Clear()
            cmdSsce.Parameters.AddWithValue("@EvrakSeri", If(oldEvrakSeri, ""))

            cmdSsce.ExecuteNonQuery()

        End If

        ProgressBar1.Value = 5
        Application.DoEvents()


        ' Called with the old series and sequence before any line is written. After the loop it is
        ' paired with SipSevkTesMiktarlariniGuncelle, which receives the new values.
        Call SipSevkTesMiktarlariniEskiHalineGetir(AnaEvrakTuru, EvrakTuru, oldEvrakSeri, oldEvrakSiraNo)

        ProgressBar1.Value = 6
        Application.DoEvents()

        'stok bakiye guncelle
        If clSTOK_HAREKETLERI.Count - 1 > 0 Then
            ProgressBar2.Maximum = clSTOK_HAREKETLERI.Count - 1
        End If
        For lammar = 0 To clSTOK_HAREKETLERI.Count - 1
            ProgressBar2.Value = lammar
            Application.DoEvents()

            ' The same index reads both collections, so clBEDEN_HAREKETLERI must hold at least as
            ' many items as there are stock lines. Otherwise Item fails and the error goes to
            ' HataVar.
            cSTH = clSTOK_HAREKETLERI.Item(lammar)
            cIS = clBEDEN_HAREKETLERI.Item(lammar)

            '******sekilleme*************
            cSTH = Sekille_STOK_HAREKETLERI(EvrakTuru, cSTH)

            If EvrakTuru = typEvrakTuru.AmbarFisi_StokVirmanFisi Then
                ' Reapplies the choice made once for the whole document, so it overrides whatever
                ' Sekille_STOK_HAREKETLERI set on each line.
                cSTH.sth_tip = iFisTip
            End If
            '***************************

            With cSTH

                ' Line numbers are zero-based positions in the collection, rewritten on every
                ' save.
                .sth_satirno = lammar
                .sth_fat_recid_dbcno = 0
                .sth_fat_recid_recno = 0
                ' The counterpart code is cleared and the date, series and sequence come from the
                ' form. A renumbered document therefore moves every line to the new number.
                .sth_cari_kodu = ""
                .sth_tarih = Me.dtTarih.Value.Date
                .sth_belge_tarih = Me.dtBelgeTarih.Value.Date
                .sth_evrakno_seri = Me.txtEvrakSeri.Text
                .sth_evrakno_sira = CLng(Me.txtEvrakSira.Text)

                ' For document type 12 both depot fields take the exit depot. Every other type
                ' takes the entry depot from cDEPOLAR_Giris.
                If .sth_evraktip = 12 Then
                    .sth_giris_depo_no = cDEPOLAR_Cikis.dep_no
                    .sth_cikis_depo_no = cDEPOLAR_Cikis.dep_no
                Else
                    .sth_giris_depo_no = cDEPOLAR_Giris.dep_no
                    .sth_cikis_depo_no = cDEPOLAR_Cikis.dep_no
                End If

                .sth_malkbl_sevk_tarihi = .sth_tarih
                .sth_lastup_date = .sth_tarih

                ' The voucher date plus the current clock time. For example, if the clock reads
                ' 14:05:09, the voucher date at midnight becomes that date at 14:05:09.
                .sth_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_lastup_date)
                .sth_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_lastup_date)
                .sth_lastup_date = DateAdd(DateInterval.Second, Now.Second, .sth_lastup_date)

                ' Tax and all six discounts are zeroed on every line before it is stored. So the
                ' cost below equals sth_tutar, and the per-line discount and tax values read later
                ' for printing are zero.
                .sth_vergi = 0
                .sth_iskonto1 = 0
                .sth_iskonto2 = 0
                .sth_iskonto3 = 0
                .sth_iskonto4 = 0
                .sth_iskonto5 = 0
                .sth_iskonto6 = 0
                .sth_kur_tarihi = DateSerial(1899, 12, 30)
                .sth_har_doviz_kuru = 1
                ' Movement and stock rates are fixed at 1. Only the alternative rate carries the
                ' fetched value, which is never 0.
                .sth_alt_doviz_kuru = dblKur
                .sth_stok_doviz_kuru = 1
                .sth_fis_tarihi = DateSerial(1899, 12, 30)
                .sth_adres_no = 1
                .sth_vardiya_tarihi = DateSerial(1899, 12, 30)
                .sth_belge_no = txtBelgeNo.Text
                ' The same file id is used as egk_dosyano when the document notes are deleted and
                ' inserted, so the two stay matched.
                .sth_fileid = 16

                ' A line without its own work order code takes the form's current one.
                If .sth_isemri_gider_kodu = "" Then .sth_isemri_gider_kodu = cISEMIRLERI.is_Kod

                ' For type 2 the line cost is the amount minus the six discounts. The alternative
                ' cost divides that by the rate; for example, 1000 at a rate of 25 gives 40, and
                ' the original cost repeats the main one.
                If .sth_evraktip = 2 Then

                    'satir maliyeti
                    .sth_maliyet_ana = .sth_tutar - .sth_iskonto1 - .sth_iskonto2 - .sth_iskonto3 _
                    - .sth_iskonto4 - .sth_iskonto5 - .sth_iskonto6

                    .sth_maliyet_alternatif = .sth_maliyet_ana / dblKur
                    .sth_maliyet_orjinal = .sth_maliyet_ana
                ElseIf .sth_evraktip = 15 Then

                End If

                ' The balance is reapplied with the new depots and quantities, which mirrors the
                ' undo step above with True as the last argument. A type 2 line subtracts at the
                ' exit depot and adds at the entry depot with type 0.
                If bHasDivided Then

                    'cikisa gonderilen miktar düsürülür
                    If .sth_tip = 2 Then
                        StokBakiyeGuncelle(cDEPOLAR_Cikis.dep_no, .sth_stok_kod, _
                        .sth_tip, .sth_miktar, True)
                        'girise  gonderilen miktar da eklenir
                        StokBakiyeGuncelle(cDEPOLAR_Giris.dep_no, .sth_stok_kod, _
                        0, .sth_miktar, True)
                        'virman: alt depoya giris de olsa virmandaki cikis eklendiginde miktar artiyor.
                        'cikaris icin bu kod satiri eklendi...
                    Else
                        StokBakiyeGuncelle(cDEPOLAR_Cikis.dep_no, .sth_stok_kod, _
                        .sth_tip, .sth_miktar, True)
                    End If
                End If

                ' Until the next On Error statement, a runtime error is skipped and execution goes
                ' on with the next statement. Here it lets the 50-character cut pass when
                ' sth_aciklama is Nothing.
                On Error Resume Next
                If .sth_aciklama.Length > nLen Then
                    .sth_aciklama = .sth_aciklama.Substring(0, nLen)
                End If

                ' Restores normal error handling right after the note cut, so later failures reach
                ' HataVar again.
                On Error GoTo HataVar
                ' A line with record number 0 gets a creation stamp built the same way as the
                ' last-update stamp and is inserted; otherwise it is updated. The size row below
                ' links through cSTH.sth_RECno as it stands after this call.
                If .sth_RECno = 0 Then
                    .sth_create_date = .sth_tarih
                    .sth_create_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_create_date)
                    .sth_create_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_create_date)
                    .sth_create_date = DateAdd(DateInterval.Second, Now.Second, .sth_create_date)
                    .Insert_Local()
                Else
                    .Update_Local()
                End If

            End With

            ' Done once, on the first line. Every note row for this file id, type, movement type
            ' and the new series and sequence is deleted. A single new row is inserted only if at
            ' least one of the ten note boxes has non-blank text.
            If lammar = 0 Then
                'tempEkAciklamalariSil

                With cEK
                    cmdSsce.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = " _
                    & cSTH.sth_fileid & " AND egk_evr_tip = " & cSTH.sth_evraktip _
                    & " AND egk_hareket_tip = " & cSTH.sth_tip _
                    & " AND egk_evr_seri = @EvrakSeri" _
                    & " AND egk_evr_sira = " & CLng(txtEvrakSira.Text)
                    cmdSsce.Parameters.Clear()
                    cmdSsce.Parameters.AddWithValue("@EvrakSeri", txtEvrakSeri.Text)
                    cmdSsce.ExecuteNonQuery()

                    If Trim(txtAciklama1.Text) <> "" _
                    Or Trim(txtAciklama2.Text) <> "" _
                    Or Trim(txtAciklama3.Text) <> "" _
                    Or Trim(txtAciklama4.Text) <> "" _
                    Or Trim(txtAciklama5.Text) <> "" _
                    Or Trim(txtAciklama6.Text) <> "" _
                    Or Trim(txtAciklama7.Text) <> "" _
                    Or Trim(txtAciklama8.Text) <> "" _
                    Or Trim(txtAciklama9.Text) <> "" _
                    Or Trim(txtAciklama10.Text) <> "" Then
                        .egk_dosyano = cSTH.sth_fileid
                        .egk_evr_tip = cSTH.sth_evraktip
                        .egk_hareket_tip = cSTH.sth_tip
                        .egk_evr_seri = txtEvrakSeri.Text
                        .egk_evr_sira = CLng(txtEvrakSira.Text)
                        ' Apostrophes in each note are replaced by spaces before storing, the same
                        ' way as the depot and stock names.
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

            ' The size row points at the stock line through its record number and takes the line
            ' quantity. A row whose quantity is not above 0 is neither inserted nor updated.
            If bEh Then

                With cIS

                    .BdnHar_DRECid_DBCno = 0
                    .BdnHar_DRECid_RECno = cSTH.sth_RECno

                    .BdnHar_HarGor = cSTH.sth_miktar
                    .BdnHar_fileid = 113 'parser_hareketler
                    .BdnHar_Tipi = "S" 'stok
                    If .BdnHar_HarGor > 0 Then
                        If .BdnHar_RECno = 0 Then
                            .Insert_Local()
                        Else
                            .Update_Local()
                        End If
                    End If

                End With
            End If

            ' Only lines with a positive quantity reach the print table, its totals and the tax
            ' buckets.
            If bPrint Then

                If cSTH.sth_miktar > 0 Then

                    Dim Beden As String = ""
                    Dim Renk As String = ""


                    If bEh Then

                        If CType(clSTOKLAR(lammar), clsSTOKLAR).sto_bedenli_takip <> 0 _
                            Or CType(clSTOKLAR(lammar), clsSTOKLAR).sto_renkDetayli <> 0 Then


                            '//Beden , Renk kodunu buluyoruz.
                            Dim RenkID As Long = ((cIS.BdnHar_BedenNo - 1) Mod 40) + 1
                            Dim BedenID As Long = ((cIS.BdnHar_BedenNo - 1) \ 40) + 1

                            If CType(clSTOKLAR(lammar), clsSTOKLAR).sto_bedenli_takip Then
                                Beden = GetBedenKirilim(CType(clSTOKLAR(lammar), clsSTOKLAR).sto_beden_kodu, RenkID)
                            End If

                            If CType(clSTOKLAR(lammar), clsSTOKLAR).sto_renkDetayli Then
                                Renk = GetRenkKirilim(CType(clSTOKLAR(lammar), clsSTOKLAR).sto_renk_kodu, BedenID)
                            End If

                        End If

                    End If

                    ' The unit name follows the line's unit pointer. Any pointer outside 1 to 4
                    ' falls back to the first unit name.
                    Select Case cSTH.sth_birim_pntr
                        Case 1
                            sBirim = CType(clSTOKLAR(lammar), clsSTOKLAR).sto_birim1_ad
                        Case 2
                            sBirim = CType(clSTOKLAR(lammar), clsSTOKLAR).sto_birim2_ad
                        Case 3
                            sBirim = CType(clSTOKLAR(lammar), clsSTOKLAR).sto_birim3_ad
                        Case 4
                            sBirim = CType(clSTOKLAR(lammar), clsSTOKLAR).sto_birim4_ad
                        Case Else
                            sBirim = CType(clSTOKLAR(lammar), clsSTOKLAR).sto_birim1_ad

                    End Select

                    ' A print row counter starting at 1. Skipped lines with a quantity of 0 or
                    ' less leave no gaps in it.
                    lSatirNo = lSatirNo + 1
                    ' The line note is printed in the barcode column.
                    sBarkod = cSTH.sth_aciklama
                    dblVergi = cSTH.sth_vergi
                    Dim dblVergiYuzde As Double = 0

                    'get vergi yuzde
                    For lArvi = 0 To glb_VergiList.Count - 1
                        If CType(glb_VergiList.Item(lArvi), clsVergi).vergino = cSTH.sth_vergi_pntr Then
                            dblVergiYuzde = CType(glb_VergiList.Item(lArvi), clsVergi).yuzde
                            Exit For
                        End If
                    Next

                    ' Discount percentages cascade: each one is taken from the base left after the
                    ' earlier discounts. For example, with a base of 200 and discounts of 20 and
                    ' 18, the first gives 10 %, the base drops to 180, and the second also gives
                    ' 10 %. A base of 0 leaves the percent at 0 instead of dividing.
                    If bIskontolu Then

                        dblIskonto1 = cSTH.sth_iskonto1
                        dblIskonto2 = cSTH.sth_iskonto2
                        dblIskonto3 = cSTH.sth_iskonto3
                        dblIskonto4 = cSTH.sth_iskonto4
                        dblIskonto5 = cSTH.sth_iskonto5
                        dblIskonto6 = cSTH.sth_iskonto6

                        dblIskonto1Yuzde = 0
                        dblIskonto2Yuzde = 0
                        dblIskonto3Yuzde = 0
                        dblIskonto4Yuzde = 0
                        dblIskonto5Yuzde = 0
                        dblIskonto6Yuzde = 0

                        'Tabi satır iskontoları toplamını ayırmışken....
                        dblIskontoTop1 = dblIskontoTop1 + dblIskonto1
                        dblIskontoTop2 = dblIskontoTop2 + dblIskonto2
                        dblIskontoTop3 = dblIskontoTop3 + dblIskonto3
                        dblIskontoTop4 = dblIskontoTop4 + dblIskonto4
                        dblIskontoTop5 = dblIskontoTop5 + dblIskonto5
                        dblIskontoTop6 = dblIskontoTop6 + dblIskonto6

                        dblAraToplam = dblTutar

                        If dblAraToplam <> 0 Then
                            dblIskonto1Yuzde = (dblIskonto1 / dblAraToplam) * 100
                        End If

                        dblAraToplam = dblAraToplam - dblIskonto1

                        If dblAraToplam <> 0 Then
                            dblIskonto2Yuzde = (dblIskonto2 / dblAraToplam) * 100
                        End If

                        dblAraToplam = dblAraToplam - dblIskonto2

                        If dblAraToplam <> 0 Then
                            dblIskonto3Yuzde = (dblIskonto3 / dblAraToplam) * 100
                        End If

                        dblAraToplam = dblAraToplam - dblIskonto3

                        If dblAraToplam <> 0 Then
                            dblIskonto4Yuzde = (dblIskonto4 / dblAraToplam) * 100
                        End If

                        dblAraToplam = dblAraToplam - dblIskonto4

                        If dblAraToplam <> 0 Then
                            dblIskonto5Yuzde = (dblIskonto5 / dblAraToplam) * 100
                        End If

                        dblAraToplam = dblAraToplam - dblIskonto5

                        If dblAraToplam <> 0 Then
                            dblIskonto6Yuzde = (dblIskonto6 / dblAraToplam) * 100
                        End If

                        sIskontoAciklama = ""

                        ' Six percentages, each rounded to one decimal and separated by single
                        ' spaces, as in "10 10 0 0 0 0".
                        sIskontoAciklama = sIskontoAciklama & Math.Round(dblIskonto1Yuzde, 1) & " " _
                        & Math.Round(dblIskonto2Yuzde, 1) & " " _
                        & Math.Round(dblIskonto3Yuzde, 1) & " " _
                        & Math.Round(dblIskonto4Yuzde, 1) & " " _
                        & Math.Round(dblIskonto5Yuzde, 1) & " " _
                        & Math.Round(dblIskonto6Yuzde, 1)

                        ' The running document discount used for ToplamIskonto, Matrah and
                        ' NetToplam.
                        dblToplamIskonto = dblToplamIskonto + dblIskonto1 + dblIskonto2 + dblIskonto3 + dblIskonto4 + dblIskonto5 + dblIskonto6

                    End If

                    ' The printed quantity is sth_miktar for unit 1 and sth_miktar2 for any other
                    ' unit.
                    If cSTH.sth_birim_pntr = 1 Then
                        dblToplamBirim2 = cSTH.sth_miktar
                    Else
                        dblToplamBirim2 = cSTH.sth_miktar2
                    End If

                    ' Sum of the printed quantities, written as TMiktar in the final totals
                    ' update.
                    dblToplamBirim = dblToplamBirim + dblToplamBirim2


                    dblBirimFiyat = 0
                    ' Unit price is amount over printed quantity; for example, 150 over 12 gives
                    ' 12.5. A quantity of 0 leaves it at 0.
                    If dblToplamBirim2 <> 0 Then
                        dblBirimFiyat = cSTH.sth_tutar / dblToplamBirim2
                    End If

                    ' In grouped mode a line with the same stock code and unit name as an existing
                    ' row adds its quantity, amount, tax and discounts to that row. The unit
                    ' price, tax percent, barcode and discount percentages of the first line in
                    ' the group are kept.
                    If glb_bYazdirmadaRenkBedenGrupla = 1 Then
                        cITEM = New clsItemList

                        For lAmbar_Satir = 0 To arAmbarFisiSatir.Count - 1
                            cITEM = arAmbarFisiSatir.Item(lAmbar_Satir)

                            If cITEM.StokKodu = cSTH.sth_stok_kod And cITEM.Birim = sBirim Then
                                cITEM.Miktar = cITEM.Miktar + dblToplamBirim2
                                cITEM.Tutar = cITEM.Tutar + cSTH.sth_tutar
                                cITEM.Vergi = cITEM.Vergi + dblVergi
                                cITEM.Iskonto1 = cITEM.Iskonto1 + dblIskonto1
                                cITEM.Iskonto2 = cITEM.Iskonto2 + dblIskonto2
                                cITEM.Iskonto3 = cITEM.Iskonto3 + dblIskonto3
                                cITEM.Iskonto4 = cITEM.Iskonto4 + dblIskonto4
                                cITEM.Iskonto5 = cITEM.Iskonto5 + dblIskonto5
                                cITEM.Iskonto6 = cITEM.Iskonto6 + dblIskonto6

                                arAmbarFisiSatir(lAmbar_Satir) = cITEM
                                bIsInsert = False
                                Exit For
                            End If

                        Next
                        ' No match was found, so a new grouped row is added. After a merge, the
                        ' flag is only reset for the next line.
                        If bIsInsert = True Then
                            cITEM = New clsItemList
                            cITEM.StokKodu = cSTH.sth_stok_kod
                            cITEM.StokIsmi = Replace(CType(clSTOKLAR(lammar), clsSTOKLAR).sto_isim, "'", " ")
                            cITEM.Miktar = dblToplamBirim2
                            cITEM.BirimFiyat = dblBirimFiyat
                            cITEM.Tutar = cSTH.sth_tutar
                            cITEM.Vergi = dblVergi
                            cITEM.Birim = sBirim
                            cITEM.VergiYuzde = dblVergiYuzde
                            cITEM.Barkod = sBarkod
                            cITEM.Iskonto1 = dblIskonto1
                            cITEM.Iskonto2 = dblIskonto2
                            cITEM.Iskonto3 = dblIskonto3
                            cITEM.Iskonto4 = dblIskonto4
                            cITEM.Iskonto5 = dblIskonto5
                            cITEM.Iskonto6 = dblIskonto6
                            cITEM.Iskonto1Yuzde = dblIskonto1Yuzde
                            cITEM.Iskonto2Yuzde = dblIskonto2Yuzde
                            cITEM.Iskonto3Yuzde = dblIskonto3Yuzde
                            cITEM.Iskonto4Yuzde = dblIskonto4Yuzde
                            cITEM.Iskonto5Yuzde = dblIskonto5Yuzde
                            cITEM.Iskonto6Yuzde = dblIskonto6Yuzde
                            cITEM.IskontoAciklama = sIskontoAciklama
                            arAmbarFisiSatir.Add(cITEM)
                        Else
                            bIsInsert = True
                        End If
                    Else

                        ' In ungrouped mode each line is written at once. Numbers are put into the
                        ' SQL text through CommaToPoint and text values go in as parameters. The
                        ' total columns hold the running values at this moment, and the final
                        ' UPDATE overwrites them.
                        cmdTemp.CommandText = "INSERT INTO tmpAmbarFisiPrint " _
                            & "(SatirNo, Tarih, EvrakSeri, EvrakSira, StokKodu, StokIsmi, RenkKodu, Renk, " _
                            & "BedenKodu, Beden, Miktar, Birim, BirimFiyat, Tutar, Iskonto1, " _
                            & "Iskonto1Yuzde, Iskonto2, Iskonto2Yuzde, Iskonto3, Iskonto3Yuzde, Iskonto4, " _
                            & "Iskonto4Yuzde, Iskonto5, Iskonto5Yuzde, Iskonto6, Iskonto6Yuzde, IskontoAciklama, " _
                            & "ToplamIskonto, AraToplam, ToplamMasraf, VergiYuzde, Vergi, " _
                            & "ToplamVergi0, ToplamVergi1, ToplamVergi2, " _
                            & "ToplamVergi3, ToplamVergi4, ToplamVergi5, " _
                            & "ToplamVergi6, ToplamVergi7, ToplamVergi8, " _
                            & "ToplamVergi9, ToplamVergi10, Personel, GirisDepo, CikisDepo,NetToplam,ToplamVergi,TarihSaat,StokProjeKodu,StokProjeAdi,StokAciklama,Barkod,IsEmriNo) VALUES (" _
                            & lSatirNo & ", " _
                            & SQLDateTime(cSTH.sth_tarih) & ", " _
                            & "@EvrakSeri, " _
                            & cSTH.sth_evrakno_sira & ", " _
                            & "@StokKodu, " _
                            & "@StokIsmi, " _
                            & "@RenkKodu, " _
                            & "@Renk, " _
                            & "@BedenKodu, " _
                            & "@Beden, " _
                            & CommaToPoint(dblToplamBirim2) & ", " _
                            & "@Birim, " _
                            & CommaToPoint(dblBirimFiyat) & ", " _
                            & CommaToPoint(cSTH.sth_tutar) & ",  " _
                            & CommaToPoint(dblIskonto1) & ",  " _
                            & CommaToPoint(dblIskonto1Yuzde) & ", " _
                            & CommaToPoint(dblIskonto2) & ", " _
                            & CommaToPoint(dblIskonto2Yuzde) & ", " _
                            & CommaToPoint(dblIskonto3) & ",  " _
                            & CommaToPoint(dblIskonto3Yuzde) & ", " _
                            & CommaToPoint(dblIskonto4) & ", " _
                            & CommaToPoint(dblIskonto4Yuzde) & ", " _
                            & CommaToPoint(dblIskonto5) & ", " _
                            & CommaToPoint(dblIskonto5Yuzde) & "," _
                            & CommaToPoint(dblIskonto6) & ", " _
                            & CommaToPoint(dblIskonto6Yuzde) & ", " _
                            & "@IskontoAciklama, " _
                            & CommaToPoint(dblToplamIskonto) & "," _
                            & CommaToPoint(dblAraToplamPrint) & ", " _
                            & CommaToPoint(dblToplamMasraf) & ", " _
                            & CommaToPoint(dblVergiYuzde) & ", " _
                            & CommaToPoint(dblVergi) & ", " _
                            & CommaToPoint(dblVergi0) & ", " _
                            & CommaToPoint(dblVergi1) & ", " _
                            & CommaToPoint(dblVergi2) & ", " _
                            & CommaToPoint(dblVergi3) & ", " _
                            & CommaToPoint(dblVergi4) & ", " _
                            & CommaToPoint(dblVergi5) & ", " _
                            & CommaToPoint(dblVergi6) & ", " _
                            & CommaToPoint(dblVergi7) & ", " _
                            & CommaToPoint(dblVergi8) & ", " _
                            & CommaToPoint(dblVergi9) & ", " _
                            & CommaToPoint(dblVergi10) & ", " _
                            & "@Personel, " _
                            & "@GirisDepo, " _
                            & "@CikisDepo," _
                            & CommaToPoint(dblNetTotal) & "," _
                            & CommaToPoint(dblToplamVergi) & "," _
                            & SQLDateTime(cSTH.sth_lastup_date) & "," _
                            & "@StokProjeKodu,'PROJE ADI',@StokAciklama,@Barkod,@IsEmriNo)"
                        cmdTemp.Parameters.Clear()
                        ' If(x, "") replaces a Nothing value before it becomes a parameter value.
                        cmdTemp.Parameters.AddWithValue("@EvrakSeri", If(cSTH.sth_evrakno_seri, ""))
                        cmdTemp.Parameters.AddWithValue("@StokKodu", If(cSTH.sth_stok_kod, ""))
                        cmdTemp.Parameters.AddWithValue("@StokIsmi", If(Replace(CType(clSTOKLAR(lammar), clsSTOKLAR).sto_isim, "'", " "), ""))
                        cmdTemp.Parameters.AddWithValue("@RenkKodu", If(CType(clSTOKLAR(lammar), clsSTOKLAR).sto_renk_kodu, ""))
                        cmdTemp.Parameters.AddWithValue("@Renk", If(Renk, ""))
                        cmdTemp.Parameters.AddWithValue("@BedenKodu", If(CType(clSTOKLAR(lammar), clsSTOKLAR).sto_beden_kodu, ""))
                        cmdTemp.Parameters.AddWithValue("@Beden", If(Beden, ""))
                        cmdTemp.Parameters.AddWithValue("@Birim", If(sBirim, ""))
                        cmdTemp.Parameters.AddWithValue("@IskontoAciklama", If(sIskontoAciklama, ""))
                        cmdTemp.Parameters.AddWithValue("@Personel", If(sPersonel, ""))
                        cmdTemp.Parameters.AddWithValue("@GirisDepo", If(sGirisDepo, ""))
                        cmdTemp.Parameters.AddWithValue("@CikisDepo", If(sCikisDepo, ""))
                        cmdTemp.Parameters.AddWithValue("@StokProjeKodu", If(cSTH.sth_proje_kodu, ""))
                        cmdTemp.Parameters.AddWithValue("@StokAciklama", If(cSTH.sth_aciklama, ""))
                        cmdTemp.Parameters.AddWithValue("@Barkod", If(sBarkod, ""))
                        cmdTemp.Parameters.AddWithValue("@IsEmriNo", If(cISEMIRLERI.is_Kod, ""))
                        cmdTemp.ExecuteNonQuery()

                    End If

                    ' The line tax is added to one of eleven buckets chosen by the tax pointer, 0
                    ' to 10. A pointer outside that range adds only to the overall tax total.
                    Select Case cSTH.sth_vergi_pntr
                        Case 0
                            dblVergi0 = dblVergi0 + cSTH.sth_vergi
                        Case 1
                            dblVergi1 = dblVergi1 + cSTH.sth_vergi
                        Case 2
                            dblVergi2 = dblVergi2 + cSTH.sth_vergi
                        Case 3
                            dblVergi3 = dblVergi3 + cSTH.sth_vergi
                        Case 4
                            dblVergi4 = dblVergi4 + cSTH.sth_vergi
                        Case 5
                            dblVergi5 = dblVergi5 + cSTH.sth_vergi
                        Case 6
                            dblVergi6 = dblVergi6 + cSTH.sth_vergi
                        Case 7
                            dblVergi7 = dblVergi7 + cSTH.sth_vergi
                        Case 8
                            dblVergi8 = dblVergi8 + cSTH.sth_vergi
                        Case 9
                            dblVergi9 = dblVergi9 + cSTH.sth_vergi
                        Case 10
                            dblVergi10 = dblVergi10 + cSTH.sth_vergi
                    End Select

                    dblToplamVergi = dblToplamVergi + cSTH.sth_vergi
                    ' The running subtotal of printed line amounts; it is the base for the
                    ' document-level discount percentages.
                    dblAraToplamPrint = dblAraToplamPrint + cSTH.sth_tutar

                End If

            End If


        Next
        '*********************************


        ProgressBar1.Value = 7
        Application.DoEvents()

        'siparis-sevk tes. miktarlarini guncelle
        Call SipSevkTesMiktarlariniGuncelle(AnaEvrakTuru, EvrakTuru, cSTH.sth_evrakno_seri, cSTH.sth_evrakno_sira)

        ProgressBar1.Value = 8
        Application.DoEvents()

        ' Set before printing, so a failure while printing no longer changes the result.
        Kaydet_AmbarFisi = True
        If bPrint = True Then
            ' Grouped rows are written only now. Their row numbers come from list positions, 1, 2,
            ' 3 and so on, in the order the groups first appeared.
            If glb_bYazdirmadaRenkBedenGrupla = 1 Then
                For lAmbar_Satir = 0 To arAmbarFisiSatir.Count - 1
                    cITEM = arAmbarFisiSatir.Item(lAmbar_Satir)
                    lSatirNo = lAmbar_Satir + 1

                    cITEM.StokIskonto = cITEM.Iskonto1 + cITEM.Iskonto2 + cITEM.Iskonto3 + cITEM.Iskonto4 + cITEM.Iskonto5 + cITEM.Iskonto6

                    cmdTemp.CommandText = "INSERT INTO tmpAmbarFisiPrint " _
                    & "(SatirNo, Tarih, EvrakSeri, EvrakSira, StokKodu, StokIsmi, " _
                    & "Miktar, Birim, BirimFiyat, Tutar, Iskonto1, " _
                    & "Iskonto1Yuzde, Iskonto2, Iskonto2Yuzde, Iskonto3, Iskonto3Yuzde, Iskonto4, " _
                    & "Iskonto4Yuzde, Iskonto5, Iskonto5Yuzde, Iskonto6, Iskonto6Yuzde, IskontoAciklama, " _
                    & "ToplamIskonto, AraToplam, ToplamMasraf, VergiYuzde, Vergi, " _
                    & "ToplamVergi0, ToplamVergi1, ToplamVergi2, " _
                    & "ToplamVergi3, ToplamVergi4, ToplamVergi5, " _
                    & "ToplamVergi6, ToplamVergi7, ToplamVergi8, " _
                    & "ToplamVergi9, ToplamVergi10, Personel, GirisDepo, CikisDepo,NetToplam,ToplamVergi,TarihSaat,StokProjeKodu,StokProjeAdi,StokAciklama,Barkod,IsEmriNo) VALUES (" _
                    & lSatirNo & ", " _
                    & SQLDateTime(cSTH.sth_tarih) & ", " _
                    & "@EvrakSeri, " _
                    & cSTH.sth_evrakno_sira & ", " _
                    & "@StokKodu, " _
                    & "@StokIsmi, " _
                    & CommaToPoint(cITEM.Miktar) & ", " _
                    & "@Birim, " _
                    & CommaToPoint(cITEM.BirimFiyat) & ", " _
                    & CommaToPoint(cITEM.Tutar) & ", " _
                    & " " & CommaToPoint(cITEM.Iskonto1) & ",  " _
                    & CommaToPoint(cITEM.Iskonto1Yuzde) & ", " _
                    & CommaToPoint(cITEM.Iskonto2) & ", " _
                    & CommaToPoint(cITEM.Iskonto2Yuzde) & ", " _
                    & CommaToPoint(cITEM.Iskonto3) & ",  " _
                    & CommaToPoint(cITEM.Iskonto3Yuzde) & ", " _
                    & CommaToPoint(cITEM.Iskonto4) & ", " _
                    & CommaToPoint(cITEM.Iskonto4Yuzde) & ", " _
                    & CommaToPoint(cITEM.Iskonto5) & ", " _
                    & CommaToPoint(cITEM.Iskonto5Yuzde) & "," _
                    & CommaToPoint(cITEM.Iskonto6) & ", " _
                    & CommaToPoint(cITEM.Iskonto6Yuzde) & ", " _
                    & "@IskontoAciklama, " _
                    & CommaToPoint(dblToplamIskonto) & "," _
                    & CommaToPoint(dblAraToplamPrint) & ", " _
                    & CommaToPoint(dblToplamMasraf) & ", " _
                    & CommaToPoint(cITEM.VergiYuzde) & ", " _
                    & CommaToPoint(cITEM.Vergi) & ", " _
                    & CommaToPoint(dblVergi0) & ", " _
                    & CommaToPoint(dblVergi1) & ", " _
                    & CommaToPoint(dblVergi2) & ", " _
                    & CommaToPoint(dblVergi3) & ", " _
                    & CommaToPoint(dblVergi4) & ", " _
                    & CommaToPoint(dblVergi5) & ", " _
                    & CommaToPoint(dblVergi6) & ", " _
                    & CommaToPoint(dblVergi7) & ", " _
                    & CommaToPoint(dblVergi8) & ", " _
                    & CommaToPoint(dblVergi9) & ", " _
                    & CommaToPoint(dblVergi10) & ", " _
                    & "@Personel, " _
                    & "@GirisDepo, " _
                    & "@CikisDepo," _
                    & CommaToPoint(dblNetTotal) & "," _
                    & CommaToPoint(dblToplamVergi) & "," _
                    & SQLDateTime(cSTH.sth_lastup_date) & "," _
                    & "@StokProjeKodu,'PROJE ADI',@StokAciklama,@Barkod,@IsEmriNo)"
                    cmdTemp.Parameters.Clear()
                    cmdTemp.Parameters.AddWithValue("@EvrakSeri", If(cSTH.sth_evrakno_seri, ""))
                    cmdTemp.Parameters.AddWithValue("@StokKodu", If(cITEM.StokKodu, ""))
                    cmdTemp.Parameters.AddWithValue("@StokIsmi", If(cITEM.StokIsmi, ""))
                    cmdTemp.Parameters.AddWithValue("@Birim", If(cITEM.Birim, ""))
                    cmdTemp.Parameters.AddWithValue("@IskontoAciklama", If(cITEM.IskontoAciklama, ""))
                    cmdTemp.Parameters.AddWithValue("@Personel", If(sPersonel, ""))
                    cmdTemp.Parameters.AddWithValue("@GirisDepo", If(sGirisDepo, ""))
                    cmdTemp.Parameters.AddWithValue("@CikisDepo", If(sCikisDepo, ""))
                    cmdTemp.Parameters.AddWithValue("@StokProjeKodu", If(cSTH.sth_proje_kodu, ""))
                    cmdTemp.Parameters.AddWithValue("@StokAciklama", If(cSTH.sth_aciklama, ""))
                    cmdTemp.Parameters.AddWithValue("@Barkod", If(cITEM.Barkod, ""))
                    cmdTemp.Parameters.AddWithValue("@IsEmriNo", If(cISEMIRLERI.is_Kod, ""))

                    cmdTemp.ExecuteNonQuery()
                Next
            End If

            ' The same cascade as for each line, now over the document totals. Each discount total
            ' is taken as a percent of the subtotal left after the earlier ones.
            dblAraToplam = dblAraToplamPrint

            If dblAraToplam <> 0 Then
                dblIskonto1Yuzde = dblIskontoTop1 / dblAraToplam * 100
            End If

            dblAraToplam = dblAraToplam - dblIskontoTop1

            If dblAraToplam <> 0 Then
                dblIskonto2Yuzde = dblIskontoTop2 / dblAraToplam * 100
            End If

            dblAraToplam = dblAraToplam - dblIskontoTop2

            If dblAraToplam <> 0 Then
                dblIskonto3Yuzde = dblIskontoTop3 / dblAraToplam * 100
            End If

            dblAraToplam = dblAraToplam - dblIskontoTop3

            If dblAraToplam <> 0 Then
                dblIskonto4Yuzde = dblIskontoTop4 / dblAraToplam * 100
            End If

            dblAraToplam = dblAraToplam - dblIskontoTop4

            If dblAraToplam <> 0 Then
                dblIskonto5Yuzde = dblIskontoTop5 / dblAraToplam * 100
            End If

            dblAraToplam = dblAraToplam - dblIskontoTop5

            If dblAraToplam <> 0 Then
                dblIskonto6Yuzde = dblIskontoTop6 / dblAraToplam * 100
            End If

            ' Document discount percentages with two decimals, separated by two spaces, stored as
            ' TIskontoAciklama.
            sTemp = Format(dblIskonto1Yuzde, "#,##0.00") & "  " _
                & Format(dblIskonto2Yuzde, "#,##0.00") & "  " _
                & Format(dblIskonto3Yuzde, "#,##0.00") & "  " _
                & Format(dblIskonto4Yuzde, "#,##0.00") & "  " _
                & Format(dblIskonto5Yuzde, "#,##0.00") & "  " _
                & Format(dblIskonto6Yuzde, "#,##0.00")

            ' The tax base is the subtotal minus discounts plus expenses, and the net total adds
            ' tax on top. For example, 1000 − 100 + 0 gives 900, and with 180 tax the net is 1080.
            dblMatrah = dblAraToplamPrint - dblToplamIskonto + dblToplamMasraf

            dblNetTotal = dblAraToplamPrint - dblToplamIskonto + dblToplamVergi + dblToplamMasraf

            'ara toplamlari guncelle

            cmdTemp.CommandText = "UPDATE tmpAmbarFisiPrint " _
            & " SET AraToplam=" & CommaToPoint(dblAraToplamPrint) _
            & ",NetToplam = " & CommaToPoint(dblNetTotal) _
            & ", ToplamIskonto=" & CommaToPoint(dblToplamIskonto) _
            & ",ToplamMasraf=" & CommaToPoint(dblToplamMasraf) _
            & ", ToplamVergi=" & CommaToPoint(dblToplamVergi) _
            & ",ToplamVergi0=" & CommaToPoint(dblVergi0) _
            & ",ToplamVergi1=" & CommaToPoint(dblVergi1) _
            & ",ToplamVergi2=" & CommaToPoint(dblVergi2) _
            & ",ToplamVergi3=" & CommaToPoint(dblVergi3) _
            & ",ToplamVergi4=" & CommaToPoint(dblVergi4) _
            & ",ToplamVergi5=" & CommaToPoint(dblVergi5) _
            & ",ToplamVergi6=" & CommaToPoint(dblVergi6) _
            & ",ToplamVergi7=" & CommaToPoint(dblVergi7) _
            & ",ToplamVergi8=" & CommaToPoint(dblVergi8) _
            & ",ToplamVergi9=" & CommaToPoint(dblVergi9) _
            & ",ToplamVergi10=" & CommaToPoint(dblVergi10) _
            & ",Matrah=" & CommaToPoint(dblMatrah) _
            & ",TIskontoAciklama=@TIskontoAciklama , TMiktar = " & CommaToPoint(dblToplamBirim)
            ' The statement above has no WHERE clause. It writes the final totals, tax buckets,
            ' base, net, total quantity and discount text onto every row of tmpAmbarFisiPrint,
            ' replacing the running values stored per row.
            cmdTemp.Parameters.Clear()
            cmdTemp.Parameters.AddWithValue("@TIskontoAciklama", If(sTemp, ""))

            cmdTemp.ExecuteNonQuery()

            cmdTemp.Dispose()


            'Print Report
            If glb_bRptAmbarFisiSorulsun = 1 Then
                Dim frmPrintDsg As frmPrintDesigners
                frmPrintDsg = New frmPrintDesigners
                With frmPrintDsg
                    .FormShow(typAnaEvrakTuru.AmbarFisi)

                    If .Result = MsgBoxResult.Ok Then
                        glb_RptAmbarFisi = .ReportName
                    End If
                    .Dispose()
                End With
            End If


            AmbarFisi_Yazdir()

        End If

        ' Normal exit: commands released and the bar set to its last stage. The result was already
        ' set to True.
        cmdSsce.Dispose()
        cmdTemp.Dispose()
        ProgressBar1.Value = 9
        Application.DoEvents()

        Exit Function

HataVar:
        ' Reached for errors outside the skipped 50-character cut of the row note. The function
        ' returns False unless the error came while printing. Records already written before the
        ' error are not undone here.
        MsgBox("(Kaydet_AmbarFisi) Hata:" & Err.Number & "-" & Err.Description)
        ' Each command is released only if it was created, and the result keeps whatever value it
        ' held when the error happened.
        If cmdSsce IsNot Nothing Then cmdSsce.Dispose()
        If cmdTemp IsNot Nothing Then cmdTemp.Dispose()

    End Function

End Class
