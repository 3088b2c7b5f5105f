' Copies the server's reference tables into the local database as a numbered, resumable sequence
' of 37 steps, after first sending accounts and barcodes created on the device to the server.
' Before each step runs, its number is saved under a key chosen by bUpdated, so an interrupted run
' can resume at the step it stopped in; the key is cleared only after the last step. Each table
' step works through one of the table objects built up front: it may drop and recreate the local
' table, fills sFilter with extra conditions, and calls Download_All_FromServer with the
' changed-only and resume flags. The setup at the top (StartDBConn, disabled controls, Timer1,
' bProses, progress bar) is undone at EXIT_ or ERR_. The function returns True only when every
' step has run.
Imports CommDev
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only if control reaches the end of step 37. A failed connection, a
    ''' cancellation, an UpdateError refusal or any error leaves the default False. bUpdated selects
    ''' the changed-only download and its own checkpoint key. bCreateTables asks for each local
    ''' table to be dropped and rebuilt before it is filled.
    ''' </summary>
    Private Function DownloadFromServer(ByVal bUpdated As Boolean, Optional ByVal bCreateTables As Boolean = False) As Boolean
        ' Any runtime error below jumps to ERR_, which releases the connection and restores the
        ' form. Table downloads that return False also go there, through an explicit GoTo.
        On Error GoTo ERR_

        Dim bDownloadObjects As Boolean = False
        ' Full runs and changed-only runs keep separate checkpoints, so an interrupted full run is
        ' never offered for resume by a changed-only run, and the reverse.
        Dim sStepNo As String
        If bUpdated = True Then
            sStepNo = "DownServerDegisen"
        Else
            sStepNo = "DownServerTumKart"
        End If
        ' Empty when no run was interrupted, because "" is the default returned. In that case the
        ' resume prompt is skipped and execution starts at step1.
        Dim sIndState As String = GetSetting(sStepNo, "")


        ' These three settings mark the form as busy. Both EXIT_ and ERR_ undo them, so any new
        ' way out of this method must pass through one of those labels.
        Me.DisableControls()
        Me.Timer1.Enabled = True
        bProses = True

        ProgressBar1.Value = 0
        ' Cleared here and again at the start of each step, so a cancellation left over from an
        ' earlier run cannot stop this one.
        glb_ProsesCanceled = False

        Create_STOKBAKIYE(False)

        ' Status lines are prepended, so the newest message is always at the top of txtState.
        txtState.Text = "SQL Server Bağlantısı kuruluyor..." & vbNewLine
        Application.DoEvents()
        ' If the connection fails, nothing is sent or downloaded. Control falls past the Else
        ' block to EXIT_, which still appends the completion line, and the function returns False.
        If StartDBConn() = False Then
            txtState.Text = "SQL Servera bağlanılamadı!" & vbNewLine & txtState.Text
        Else

            ' The checkbox is read before the table information and the table objects below use it,
            ' and cleared after it is read.
            bDownloadObjects = chkDownloadSysObjects.Checked
            ' The box is unticked once read, so system objects are fetched only on a run where the
            ' user ticks it again.
            chkDownloadSysObjects.Checked = False
            If bDownloadObjects = True Then
                ' Stored as 1 or 0 and persisted with SaveSetting, so the choice is kept as a
                ' setting even though the checkbox itself has been cleared.
                glb_bDownloadSysObjects = 1
            Else
                glb_bDownloadSysObjects = 0
            End If

            SaveSetting("glb_bDownloadSysObjects", glb_bDownloadSysObjects)

            txtState.Text = "Tablo bilgileri indiriliyor." & vbNewLine & txtState.Text
            Application.DoEvents()
            ' A failure here does not jump to ERR_. UpdateError decides whether to go on, and a
            ' False answer ends the run through EXIT_ with a False result.
            If DownloadTableInformations(bDownloadObjects) = False Then
                If UpdateError("Tablo bilgileri") = False Then
                    GoTo EXIT_
                End If
            End If

            ' Cancellation is polled only at these points between steps, so a step that is running
            ' always finishes before the run stops.
            If glb_ProsesCanceled = True Then GoTo EXIT_

            ' The numbered steps below work through these objects in With blocks. Each constructor
            ' that takes bDownloadObjects receives the checkbox value read above.
            Dim oCari As New clsCARI_HESAPLAR(, bDownloadObjects)
            Dim oCariAdr As New clsCARI_HESAP_ADRESLERI(False, bDownloadObjects)
            Dim oCariYetkili As New clsCARI_HESAP_YETKILILERI(False, bDownloadObjects)
            Dim oCariBolge As New clsCARI_HESAP_BOLGELERI(False, bDownloadObjects)
            Dim oCariGrup As New clsCARI_HESAP_GRUPLARI(False, bDownloadObjects)

            Dim oDepo As New clsDEPOLAR(False, bDownloadObjects)
            Dim oEtiket As New clsETIKETBAS(False, bDownloadObjects)
            Dim oTemsilci As New clsCARI_PERSONEL_TANIMLARI(False, bDownloadObjects)

            Dim oSiparisler As New clsSIPARISLER(False, bDownloadObjects)
            Dim oRecete As New clsURUN_RECETELERI(, bDownloadObjects)

            Dim oStok As New clsSTOKLAR(False, bDownloadObjects)
            Dim oStokKategori As New clsSTOK_KATEGORILERI(False, bDownloadObjects)
            Dim oStokAnaGrup As New clsSTOK_ANA_GRUPLARI(False, bDownloadObjects)
            Dim oStokAltGrup As New clsSTOK_ALT_GRUPLARI(False, bDownloadObjects)
            Dim oStokBeden As New clsSTOK_BEDEN_TANIMLARI(False, bDownloadObjects)
            Dim oStokRenk As New clsSTOK_RENK_TANIMLARI(False, bDownloadObjects)
            Dim oBarkod As New clsBARKOD_TANIMLARI(False, bDownloadObjects)

            Dim oProje As New clsPROJELER(False, bDownloadObjects)
            Dim oSorumlulukMerkezi As New clsSORUMLULUK_MERKEZLERI(False, bDownloadObjects)
            Dim oKasa As New clsKASALAR(False, bDownloadObjects)
            Dim oBanka As New clsBANKALAR(False, bDownloadObjects)
            Dim oPartiLot As New clsPARTILOT(False, bDownloadObjects)
            Dim oFiyatListeTanimlari As New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(False, bDownloadObjects)
            Dim oSatisSartlari As New clsSATIS_SARTLARI(False, bDownloadObjects)
            Dim oKonsinyeHareketleri As New clsKONSINYE_HAREKETLERI(False, bDownloadObjects)
            Dim oZiyaretHareketleri As New clsZIYARET_HAREKETLERI
            Dim oFiyatListeleri As New clsSTOK_SATIS_FIYAT_LISTELERI
            Dim oPromosyon As New clsPROMOSYON_TANIMLARI
            Dim oStokCariIskontoTanimlari As New clsSTOK_CARI_ISKONTO_TANIMLARI
            Dim oHizmet As New clsHIZMET_HESAPLARI
            Dim oTeslimTur As New clsTESLIM_TURLERI
            Dim oDoviz As New clsDOVIZ_KURLARI
            Dim oOdemePlani As New clsODEME_PLANLARI
            Dim oMasraf As New clsMASRAF_HESAPLARI
            Dim oVeriTabanlari As New clsVERI_TABANLARI
            Dim oIsEmirleri As New clsISEMIRLERI

            Dim oCariHrkYedek As New clsCARI_HESAP_HAREKETLERI(, , "CARI_HESAP_HAREKETLERI_YEDEK")
            Dim oCariHrk As New clsCARI_HESAP_HAREKETLERI(, , "CARI_HESAP_HAREKETLERI")
            Dim oStokHrkYedek As New clsSTOK_HAREKETLERI(, , "STOK_HAREKETLERI_YEDEK")
            Dim oStokHrk As New clsSTOK_HAREKETLERI(, , "STOK_HAREKETLERI")
            Dim oSrmHrkYedek As New clsBEDEN_HAREKETLERI(, , "BEDEN_HAREKETLERI_YEDEK")
            Dim oSrmHrk As New clsBEDEN_HAREKETLERI(, , "BEDEN_HAREKETLERI")

            Dim oSayimSonuclari As New clsSAYIM_SONUCLARI
            Dim oDepolararasiSiparisler As New clsDEPOLAR_ARASI_SIPARISLER
            Dim oEvrakAciklama As New clsEVRAK_ACIKLAMALARI
            Dim oProformaSiparisler As New clsPROFORMA_SIPARISLER
            Dim oOdemeEmirleri As New clsODEME_EMIRLERI
            Dim oIhracatDosyalari As New clsIHRACAT_DOSYALARI
            Dim oEtiketPrint As New clsEtiketPrint

            ' True only for the first table step reached after a resume. It keeps that step from
            ' dropping its table and is passed to Download_All_FromServer, after which the step
            ' sets it back to False.
            Dim bKaldigiYerdenDevam As Boolean = False
            ' A saved value is the number of the step that was running, because each step saves
            ' its number before doing any work.
            If sIndState <> "" Then
                If MsgBox("Bir önceki güncelleme işlemi yarıda kesilmiş. Adım No: " & _
                                    sIndState & "." & vbNewLine & _
                                    "Kaldığı yerden devam etmek ister misiniz?", _
                                    MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
                    ' Example: a saved value of "8" jumps to step8, which re-runs STOKLAR without
                    ' dropping the table and skips steps 1 to 7.
                    bKaldigiYerdenDevam = True
                    ' Only the texts "1" through "37" jump. Any other saved text falls through to
                    ' step1 with bKaldigiYerdenDevam still True.
                    Select Case sIndState
                        Case "1"
                            GoTo step1
                        Case "2"
                            GoTo step2
                        Case "3"
                            GoTo step3
                        Case "4"
                            GoTo step4
                        Case "5"
                            GoTo step5
                        Case "6"
                            GoTo step6
                        Case "7"
                            GoTo step7
                        Case "8"
                            GoTo step8
                        Case "9"
                            GoTo step9
                        Case "10"
                            GoTo step10
                        Case "11"
                            GoTo step11
                        Case "12"
                            GoTo step12
                        Case "13"
                            GoTo step13
                        Case "14"
                            GoTo step14
                        Case "15"
                            GoTo step15
                        Case "16"
                            GoTo step16
                        Case "17"
                            GoTo step17
                        Case "18"
                            GoTo step18
                        Case "19"
                            GoTo step19
                        Case "20"
                            GoTo step20
                        Case "21"
                            GoTo step21
                        Case "22"
                            GoTo step22
                        Case "23"
                            GoTo step23
                        Case "24"
                            GoTo step24
                        Case "25"
                            GoTo step25
                        Case "26"
                            GoTo step26
                        Case "27"
                            GoTo step27
                        Case "28"
                            GoTo step28
                        Case "29"
                            GoTo step29
                        Case "30"
                            GoTo step30
                        Case "31"
                            GoTo step31
                        Case "32"
                            GoTo step32
                        Case "33"
                            GoTo step33
                        Case "34"
                            GoTo step34
                        Case "35"
                            GoTo step35
                        Case "36"
                            GoTo step36
                        Case "37"
                            GoTo step37
                    End Select
                End If
            End If

' Each step starts by saving its own number as the checkpoint, so the saved value always names the
' step in progress.
step1:
            SaveSetting(sStepNo, "1")
            glb_ProsesCanceled = False

            'Yeni cari kart olusturan temsilcinin, cariyi yollamasi icin once cariyi gonderiyoruz. 
            '(temsilcinin tum cari kartlarini indirecegimiz icin)
            txtState.Text = "Yeni Cariler sisteme gönderiliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            ' Unlike the table steps, a failure here goes to UpdateError, which decides whether to
            ' continue. This step does not reset bKaldigiYerdenDevam, so after a resume at step 1
            ' the flag is still set when step 3 runs.
            If SendCariToServer() = False Then
                If UpdateError("Yeni Cariler") = False Then
                    GoTo EXIT_
                End If
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step2:
            SaveSetting(sStepNo, "2")
            glb_ProsesCanceled = False
            'Yeni barkodlar sisteme gonderilir.
            txtState.Text = "Yeni barkod tanımları sisteme gönderiliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            ' Handled like the account upload: UpdateError decides whether to continue, and
            ' bKaldigiYerdenDevam is left as it is.
            If SendNewBarcodesToServer() = False Then
                If UpdateError("Yeni Barkodlar") = False Then
                    GoTo EXIT_
                End If
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

            ' This message is written once, before step3, so a resume that jumps to step3 or later
            ' never shows it.
            If bUpdated = True Then
                txtState.Text = "Değişenler indiriliyor..." & vbNewLine & txtState.Text
            Else
                txtState.Text = "Tümü indiriliyor..." & vbNewLine & txtState.Text
            End If
            Application.DoEvents()

step3:
            SaveSetting(sStepNo, "3")
            glb_ProsesCanceled = False
            ' A value of 0 means account cards are kept locally and downloaded. Any other value
            ' leaves the local tables untouched and only writes an ONLINE note. Steps 3 to 7 all
            ' follow this flag.
            If glb_OnlineCariKart = 0 Then
                txtState.Text = "CARI_HESAPLAR indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oCari
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_CARI_HESAPLAR()
                    End If

                    ' sFilter is rebuilt from empty each time this step runs. Each fragment starts
                    ' with " AND", so sFilter holds extra conditions that follow another
                    ' condition, not a complete WHERE clause.
                    .sFilter = ""
                    ' Both bounds are inclusive, and single quotes in the codes are doubled.
                    ' Example: a start code of A'B gives " AND cari_kod >='A''B'".
                    If sStartCariKod <> "" Then .sFilter = .sFilter & " AND cari_kod >='" & Replace(Trim(sStartCariKod), "'", "''") & "'"
                    If sEndCariKod <> "" Then .sFilter = .sFilter & " AND cari_kod <='" & Replace(Trim(sEndCariKod), "'", "''") & "'"

                    ' The match uses Like, so SQL wildcards in the representative code take
                    ' effect. The value is inserted untrimmed, although the test above trims it.
                    If Trim(glb_CariTemsilciKodu) <> "" Then .sFilter = .sFilter & " AND cari_temsilci_kodu Like '" & Replace(glb_CariTemsilciKodu, "'", "''") & "'"

                    ' A False result is treated as an error and goes to ERR_. The checkpoint still
                    ' names this step, so the next run can resume it.
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    ' Cleared after the first table step, so every later step drops and recreates
                    ' its table as usual when bCreateTables is set.
                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "CARI_HESAPLAR ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            ' Checked after every step, including steps that only wrote an ONLINE note.
            If glb_ProsesCanceled = True Then GoTo EXIT_

step4:
            SaveSetting(sStepNo, "4")
            glb_ProsesCanceled = False
            If glb_OnlineCariKart = 0 Then
                txtState.Text = "CARI_HESAP_ADRESLERI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oCariAdr
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_CARI_HESAP_ADRESLERI()
                    End If

                    .sFilter = ""
                    ' The same inclusive range as step 3, applied to the address table's own
                    ' account code column.
                    If sStartCariKod <> "" Then .sFilter = .sFilter & " AND adr_cari_kod >='" & Replace(Trim(sStartCariKod), "'", "''") & "'"
                    If sEndCariKod <> "" Then .sFilter = .sFilter & " AND adr_cari_kod <='" & Replace(Trim(sEndCariKod), "'", "''") & "'"
                    ' Addresses are limited to the representative's accounts by a subquery on
                    ' CARI_HESAPLAR, because the address rows have no representative column of
                    ' their own.
                    If Trim(glb_CariTemsilciKodu) <> "" Then .sFilter = .sFilter & " AND adr_cari_kod IN " & _
                                            "(SELECT cari_kod FROM CARI_HESAPLAR WHERE cari_temsilci_kodu Like '" & Replace(glb_CariTemsilciKodu, "'", "''") & "') "

                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "CARI_HESAP_ADRESLERI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step5:
            SaveSetting(sStepNo, "5")
            glb_ProsesCanceled = False
            If glb_OnlineCariKart = 0 Then
                txtState.Text = "CARI_HESAP_YETKILILERI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oCariYetkili
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_CARI_HESAP_YETKILILERI()
                    End If

                    .sFilter = ""
                    If sStartCariKod <> "" Then .sFilter = .sFilter & " AND mye_cari_kod >='" & Replace(Trim(sStartCariKod), "'", "''") & "'"
                    If sEndCariKod <> "" Then .sFilter = .sFilter & " AND mye_cari_kod <='" & Replace(Trim(sEndCariKod), "'", "''") & "'"
                    ' Contacts are limited in the same way as addresses, through a subquery on the
                    ' local account table.
                    If Trim(glb_CariTemsilciKodu) <> "" Then .sFilter = .sFilter & " AND mye_cari_kod IN " & _
                                            "(SELECT cari_kod FROM CARI_HESAPLAR WHERE cari_temsilci_kodu Like '" & Replace(glb_CariTemsilciKodu, "'", "''") & "') "

                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "CARI_HESAP_YETKILILERI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step6:
            SaveSetting(sStepNo, "6")
            glb_ProsesCanceled = False
            If glb_OnlineCariKart = 0 Then
                txtState.Text = "CARI_HESAP_BOLGELERI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oCariBolge
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    ' Regions, and groups in step 7, are downloaded with no account range or
                    ' representative conditions.
                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "CARI_HESAP_BOLGELERI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step7:
            SaveSetting(sStepNo, "7")
            glb_ProsesCanceled = False
            If glb_OnlineCariKart = 0 Then
                txtState.Text = "CARI_HESAP_GRUPLARI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oCariGrup
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "CARI_HESAP_GRUPLARI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step8:
            SaveSetting(sStepNo, "8")
            glb_ProsesCanceled = False
            ' Steps 8 to 13, 15, 16, 29 and 36 follow glb_OnlineStokKartlari. Step 14 runs
            ' whatever its value.
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOKLAR indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oStok
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_STOKLAR()
                        ' The passive-card condition is set only when the tables are rebuilt.
                        ' Otherwise this step does not reset sFilter, and the sector and
                        ' main-group conditions below are appended to its current value.
                        .sFilter = "AND sto_pasif_fl = 0 "
                    End If

                    Dim sSektorKodu As String
                    Dim KodListesi As Collections.ArrayList
                    Dim st As Long
                    ' The comma-separated setting becomes a quoted IN list. Example: "A,B" becomes
                    ' "'A','B'", giving " AND sto_sektor_kodu IN ('A','B')". Split does not trim,
                    ' so "A, B" yields the item ' B', space included.
                    If Trim(glb_sStokSektorKodKisit) <> "" Then
                        KodListesi = New Collections.ArrayList
                        KodListesi.AddRange(Split(glb_sStokSektorKodKisit, ","))
                        For st = 0 To KodListesi.Count - 1
                            sSektorKodu = sSektorKodu & "'" & Replace(CStr(KodListesi.Item(st)), "'", "''") & "'"
                            ' A comma follows every item except the last one, at index Count - 1,
                            ' so the list never ends with a stray separator.
                            If KodListesi.Count - 1 <> st Then
                                sSektorKodu = sSektorKodu & ","
                            End If
                        Next
                        .sFilter = .sFilter & " AND sto_sektor_kodu IN (" & sSektorKodu & ")"
                    End If
                    ' Built the same way as the sector list. When both settings are filled, a
                    ' stock must match both IN lists to be downloaded.
                    If Trim(glb_StokAnaGrupKisit) <> "" Then
                        KodListesi = New Collections.ArrayList
                        KodListesi.AddRange(Split(glb_StokAnaGrupKisit, ","))
                        Dim sAnaGrupKodu As String
                        For st = 0 To KodListesi.Count - 1
                            sAnaGrupKodu = sAnaGrupKodu & "'" & Replace(CStr(KodListesi.Item(st)), "'", "''") & "'"
                            If KodListesi.Count - 1 <> st Then
                                sAnaGrupKodu = sAnaGrupKodu & ","
                            End If
                        Next
                        .sFilter = .sFilter & " AND sto_anagrup_kod IN (" & sAnaGrupKodu & ")"
                    End If

                    ' Runs with whatever conditions were collected above; with no rebuild and
                    ' neither setting filled, sFilter is passed on unchanged.
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOKLAR ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step9:
            SaveSetting(sStepNo, "9")
            glb_ProsesCanceled = False
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOK_KATEGORILERI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oStokKategori
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOK_KATEGORILERI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step10:
            SaveSetting(sStepNo, "10")
            glb_ProsesCanceled = False
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOK_ANA_GRUPLARI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oStokAnaGrup
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOK_ANA_GRUPLARI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step11:
            SaveSetting(sStepNo, "11")
            glb_ProsesCanceled = False
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOK_ALT_GRUPLARI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oStokAltGrup
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOK_ALT_GRUPLARI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step12:
            SaveSetting(sStepNo, "12")
            glb_ProsesCanceled = False
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOK_BEDEN_TANIMLARI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oStokBeden
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_STOK_BEDEN_TANIMLARI()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOK_BEDEN_TANIMLARI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step13:
            SaveSetting(sStepNo, "13")
            glb_ProsesCanceled = False
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOK_RENK_TANIMLARI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oStokRenk
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_STOK_RENK_TANIMLARI()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOK_RENK_TANIMLARI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step14:
            SaveSetting(sStepNo, "14")
            glb_ProsesCanceled = False
            ' Price list definitions are downloaded whatever the stock-card flag says, unlike the
            ' price lists themselves in step15.
            txtState.Text = "STOK_SATIS_FIYAT_LISTE_TANIMLARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oFiyatListeTanimlari
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step15:
            SaveSetting(sStepNo, "15")
            glb_ProsesCanceled = False
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOK_SATIS_FIYAT_LISTELERI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oFiyatListeleri
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_STOK_SATIS_FIYAT_LISTELERI()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOK_SATIS_FIYAT_LISTELERI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step16:
            SaveSetting(sStepNo, "16")
            glb_ProsesCanceled = False
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "STOK_CARI_ISKONTO_TANIMLARI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oStokCariIskontoTanimlari
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_

                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "STOK_CARI_ISKONTO_TANIMLARI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step17:
            SaveSetting(sStepNo, "17")
            glb_ProsesCanceled = False
            txtState.Text = "Senetler indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            ' Update_Senetler, and Update_PrinterDesign, Update_KULLANICILAR and
            ' Update_VergiTablosu in steps 26 to 28, are called without checking a result, and
            ' these steps leave bKaldigiYerdenDevam as it is.
            Update_Senetler()

            If glb_ProsesCanceled = True Then GoTo EXIT_

step18:
            SaveSetting(sStepNo, "18")
            glb_ProsesCanceled = False
            txtState.Text = "PROJELER indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            ' Steps 18 to 25 run whatever the online flags say. Each uses an empty filter or a
            ' range filter only.
            With oProje
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step19:
            SaveSetting(sStepNo, "19")
            glb_ProsesCanceled = False
            txtState.Text = "SORUMLULUK_MERKEZLERI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oSorumlulukMerkezi
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step20:
            SaveSetting(sStepNo, "20")
            glb_ProsesCanceled = False
            txtState.Text = "KASALAR indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oKasa
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                ' Cash box codes form an inclusive string range, and each bound is applied only
                ' when it is set.
                If glb_StartKasaKod <> "" Then .sFilter = .sFilter & " AND kas_kod >='" & Replace(Trim(glb_StartKasaKod), "'", "''") & "'"
                If glb_EndKasaKod <> "" Then .sFilter = .sFilter & " AND kas_kod <='" & Replace(Trim(glb_EndKasaKod), "'", "''") & "'"

                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step21:
            SaveSetting(sStepNo, "21")
            glb_ProsesCanceled = False
            txtState.Text = "BANKALAR indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oBanka
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step22:
            SaveSetting(sStepNo, "22")
            glb_ProsesCanceled = False
            txtState.Text = "CARI_PERSONEL_TANIMLARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oTemsilci
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step23:
            SaveSetting(sStepNo, "23")
            glb_ProsesCanceled = False
            txtState.Text = "DEPOLAR indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oDepo
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                ' Both depot bounds are numeric, and both are applied only when glb_EndDepoNo is
                ' above 0. Example: start 2 and end 5 give " AND dep_no >=2 AND dep_no <=5"; an
                ' end of 0 downloads all depots, whatever the start.
                If glb_EndDepoNo > 0 Then .sFilter = .sFilter & " AND dep_no >=" & glb_StartDepoNo
                If glb_EndDepoNo > 0 Then .sFilter = .sFilter & " AND dep_no <=" & glb_EndDepoNo

                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step24:
            SaveSetting(sStepNo, "24")
            glb_ProsesCanceled = False
            txtState.Text = "HIZMET_HESAPLARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oHizmet
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step25:
            SaveSetting(sStepNo, "25")
            glb_ProsesCanceled = False
            txtState.Text = "TESLIM_TURLERI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oTeslimTur
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step26:
            SaveSetting(sStepNo, "26")
            glb_ProsesCanceled = False
            txtState.Text = "YAZICI ŞABLONLARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            Update_PrinterDesign()

            If glb_ProsesCanceled = True Then GoTo EXIT_

step27:
            SaveSetting(sStepNo, "27")
            glb_ProsesCanceled = False
            txtState.Text = "Kullanıcılar indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            Update_KULLANICILAR()

            If glb_ProsesCanceled = True Then GoTo EXIT_

step28:
            SaveSetting(sStepNo, "28")
            glb_ProsesCanceled = False
            txtState.Text = "Vergi Tablosu indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            Update_VergiTablosu()

            If glb_ProsesCanceled = True Then GoTo EXIT_

step29:
            SaveSetting(sStepNo, "29")
            glb_ProsesCanceled = False
            ' Barcode definitions follow the stock-card flag as well, and get their own index when
            ' the table is rebuilt.
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "BARKOD_TANIMLARI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oBarkod
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                        CreateIndex_BARKOD_TANIMLARI()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "BARKOD_TANIMLARI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step30:
            SaveSetting(sStepNo, "30")
            glb_ProsesCanceled = False
            txtState.Text = "ODEME_PLANLARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()

            ' Called before the table below is dropped or filled. Download_OdemePlaniIskonto is
            ' called only after the plan download has succeeded.
            Create_CustomData_OdemePlani()

            With oOdemePlani
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            ' If the plan download fails, control has already gone to ERR_, so this line runs only
            ' after a successful plan download.
            Download_OdemePlaniIskonto()

            If glb_ProsesCanceled = True Then GoTo EXIT_

step31:
            SaveSetting(sStepNo, "31")
            glb_ProsesCanceled = False
            txtState.Text = "MASRAF_HESAPLARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oMasraf
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            If glb_ProsesCanceled = True Then GoTo EXIT_

step32:
            ' The checkpoint is saved even when work orders are turned off. The cancel flag is
            ' cleared and checked only when glb_bIsEmirleriIndirilsin is 1.
            SaveSetting(sStepNo, "32")
            If glb_bIsEmirleriIndirilsin = 1 Then
                glb_ProsesCanceled = False
                If glb_OnlineIsEmri = 0 Then
                    txtState.Text = "ISEMIRLERI indiriliyor..." & vbNewLine & txtState.Text
                    Application.DoEvents()
                    With oIsEmirleri
                        'Tablo varsa sil yoksa oluştur.
                        If bCreateTables = True And Not bKaldigiYerdenDevam Then
                            .DropTable()
                            .CreateTable_Local()
                        End If

                        ' Work orders whose is_EmriDurumu equals 2 are left out of the download.
                        .sFilter = " AND is_EmriDurumu <>2"
                        If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                            GoTo ERR_
                        End If

                        bKaldigiYerdenDevam = False
                    End With
                End If

                If glb_ProsesCanceled = True Then GoTo EXIT_
            End If

step33:
            SaveSetting(sStepNo, "33")
            glb_ProsesCanceled = False
            txtState.Text = "VERI_TABANLARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oVeriTabanlari
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                ' Called with the changed-only flag only, so the resume flag does not reach this
                ' download.
                If .Download_All_FromServer(bUpdated) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            ' glb_AlternatifDovizNo is read again once VERI_TABANLARI has been downloaded, and
            ' once more after step34.
            glb_AlternatifDovizNo = GetAlternatifDovizNo()

            If glb_ProsesCanceled = True Then GoTo EXIT_

step34:
            SaveSetting(sStepNo, "34")
            glb_ProsesCanceled = False
            txtState.Text = "IHRACAT_DOSYALARI indiriliyor..." & vbNewLine & txtState.Text
            Application.DoEvents()
            With oIhracatDosyalari
                'Tablo varsa sil yoksa oluştur.
                If bCreateTables = True And Not bKaldigiYerdenDevam Then
                    .DropTable()
                    .CreateTable_Local()
                End If

                .sFilter = ""
                If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                    GoTo ERR_
                End If

                bKaldigiYerdenDevam = False
            End With

            glb_AlternatifDovizNo = GetAlternatifDovizNo()

            If glb_ProsesCanceled = True Then GoTo EXIT_

step35:
            SaveSetting(sStepNo, "35")
            glb_ProsesCanceled = False
            ' Recipes follow their own flag, glb_OnlineUrunReceteleri, not the stock-card flag.
            If glb_OnlineUrunReceteleri = 0 Then
                txtState.Text = "URUN_RECETELERI indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oRecete
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "URUN_RECETELERI ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step36:
            SaveSetting(sStepNo, "36")
            glb_ProsesCanceled = False
            ' Lot data follows the stock-card flag, so it stays online whenever stock cards do.
            If glb_OnlineStokKartlari = 0 Then
                txtState.Text = "PARTILOT indiriliyor..." & vbNewLine & txtState.Text
                Application.DoEvents()
                With oPartiLot
                    'Tablo varsa sil yoksa oluştur.
                    If bCreateTables = True And Not bKaldigiYerdenDevam Then
                        .DropTable()
                        .CreateTable_Local()
                    End If

                    .sFilter = ""
                    If .Download_All_FromServer(bUpdated, bKaldigiYerdenDevam) = False Then
                        GoTo ERR_
                    End If

                    bKaldigiYerdenDevam = False
                End With
            Else
                txtState.Text = "PARTILOT ONLINE..." & vbNewLine & txtState.Text
                Application.DoEvents()
            End If

            If glb_ProsesCanceled = True Then GoTo EXIT_

step37:
            SaveSetting(sStepNo, "37")

            ' Compaction runs only after every download, by calling the button handler with
            ' placeholder arguments. An error there goes to ERR_ before the checkpoint is cleared,
            ' so the next run offers to resume at step 37.
            If chkDBCompact.Checked = True Then
                cmdDBCompact_Click(New Object, New EventArgs)
            End If

            ' Clearing the checkpoint tells the next run that there is nothing to resume. Every
            ' early exit skips this line.
            SaveSetting(sStepNo, "")

            ' The only place the result is set to True.
            DownloadFromServer = True

        End If
EXIT_:
        ' Reached after success, a cancellation, an UpdateError refusal or a failed connection,
        ' and all of these print the completion line. The steps here undo the setup made at the
        ' top.
        StopDBConn()

        EnableControls()
        bProses = False
        Me.Timer1.Enabled = False

        glb_ProsesCanceled = False

        ProgressBar1.Value = 0
        ' Value was just set to 0, so this always shows 0.0%: 0 / Maximum * 100 = 0, formatted
        ' with one decimal.
        lblPercent.Text = Format(Math.Round(ProgressBar1.Value / ProgressBar1.Maximum * 100, 2), "#,##0.0") & "%"
        txtState.Text = "Güncelleme tamamlandı." & vbNewLine & txtState.Text
        ' Exit Function keeps the normal path from running on into the ERR_ block below.
        Exit Function
ERR_:
        ' Repeats the EXIT_ cleanup, but shows an error box instead of the completion line, and
        ' the result stays False.
        StopDBConn()

        EnableControls()
        bProses = False
        Me.Timer1.Enabled = False

        glb_ProsesCanceled = False

        ProgressBar1.Value = 0
        lblPercent.Text = Format(Math.Round(ProgressBar1.Value / ProgressBar1.Maximum * 100, 2), "#,##0.0") & "%"

        ' Err.Number and Err.Description come from the last raised error. A download that returned
        ' False without raising one arrives here through GoTo and leaves them as they were.
        MsgBox("(DownloadFromServer) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
