' Collects scanned stock items into a bulk return list and saves them to the local SQL CE database
' as return delivery notes, one per supplier. FormNew pre-fills the date, series and sequence
' number, then shows the form. A barcode Enter or either search button runs Bul, which gets the
' item from frmFisItem, converts its quantity to the base unit, looks up the supplier title and
' merges it into cRecordList. cmdHazirla shows per-supplier totals, and cmdKaydet groups the list
' again and writes it. cRecordList is the shared state behind all of this, and each list view
' row's text is its 1-based position in it.
Imports CommDev, System.Data.SqlClient, System.Data.SqlServerCe

Public Class frmTopluIadeIrsaliyesi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scanned lines, one per stock code and size pair. The list view is rebuilt from this list,
    ''' and cmdCikar removes entries from it by index.
    ''' </summary>
    Dim cRecordList As New clsRecordList

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    ''' <summary>
    ''' The series and sequence come from globals that cmdKaydet advances and saves after each
    ''' successful save, so the next use of the form continues the numbering.
    ''' </summary>
    Public Sub FormNew()
        dtTarih.Value = Today.Date
        txtEvrakSeri.Text = glb_IrsaliyeGuncelSeriNo
        txtEvrakSira.Text = glb_IrsaliyeGuncelSira

        Me.ShowDialog()
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub txtBarkod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.LostFocus
        ' The grey and white background shows whether scanner input will go into the barcode box.
        txtBarkod.BackColor = System.Drawing.Color.Gray
    End Sub

    Private Sub txtBarkod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.GotFocus
        txtBarkod.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        On Error GoTo HATA

        Bul()

        Exit Sub

HATA:
        MsgBox("(cmdbul) Hata:" + Err.Number.ToString + "-" + Err.Description)
    End Sub

    ''' <summary>
    ''' Runs one scan from start to finish. It opens the item dialog, rejects items whose stock card
    ''' has no supplier code or whose supplier title cannot be found, converts the quantity to the
    ''' base unit, then adds or merges the line. Every exit except an error clears the barcode box
    ''' and gives it focus for the next scan.
    ''' </summary>
    Private Function Bul()
        On Error GoTo HATA
        Dim bHatali As Boolean = False
        Dim bDBConnKapatilacak As Boolean = False
        Dim bIslemdevamEdiyor As Boolean = False
        Dim cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True)
        Dim cSIPARISLER As New clsSIPARISLER(True)
        Dim frmItm As frmFisItem
        Dim sTedarikciUnvan As String = ""
        Dim Result As MsgBoxResult


        frmItm = New frmFisItem

        With frmItm
            .bCariSecimiZorunlu = False
            ' Result is read right after this call, and only Ok goes on. Any other result skips to
            ' Dispose and then to the clean-up at Cikis.
            .FormNew(txtBarkod.Text.Trim)

            If .Result = MsgBoxResult.Ok Then

                Result = .Result

                If .cSTOKLAR.sto_sat_cari_kod = "" Then
                    MsgBox("'" & .cSTOKLAR.sto_kod & "-" & .cSTOKLAR.sto_isim & "' stoğa ait tedarikçi tanımı bulunamadı!")
                    .Dispose()
                    GoTo Cikis
                End If

                ' An empty title aborts the scan. When the remote connection fails,
                ' GetTedarikciUnvan returns Nothing, which also compares equal to "" here.
                sTedarikciUnvan = GetTedarikciUnvan(.cSTOKLAR.sto_sat_cari_kod)
                If sTedarikciUnvan = "" Then
                    .Dispose()
                    GoTo Cikis
                End If


                ' When there is no size movement quantity, the size number is forced to 0. Such
                ' items then merge by stock code alone, and cmdKaydet writes no size row for them.
                If .cBEDEN_HAREKETLERI.BdnHar_HarGor = 0 Then .cBEDEN_HAREKETLERI.BdnHar_BedenNo = 0
                ' Converts the entered quantity to the base unit (pointer 1) and copies it into
                ' sth_miktar2. A positive factor divides: 2 units with a factor of 12 give 2 ×
                ' (1/12) ≈ 0.1667. A non-positive factor multiplies by its negation: 2 with -12
                ' gives 24, and a factor of 0 gives 0.
                Select Case .cSTOK_HAREKETLERI.sth_birim_pntr
                    Case 1
                        .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar
                    Case 2
                        If .cSTOKLAR.sto_birim2_katsayi > 0 Then
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * (1.0# / (.cSTOKLAR.sto_birim2_katsayi * 1.0#))
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar
                        Else
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * (-1.0# * .cSTOKLAR.sto_birim2_katsayi)
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar
                        End If

                    Case 3
                        If .cSTOKLAR.sto_birim3_katsayi > 0 Then
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * (1.0# / (.cSTOKLAR.sto_birim3_katsayi * 1.0#))
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar
                        Else
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * (-1.0# * .cSTOKLAR.sto_birim3_katsayi)
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar
                        End If

                    Case 4
                        If .cSTOKLAR.sto_birim4_katsayi > 0 Then
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * (1.0# / (.cSTOKLAR.sto_birim4_katsayi * 1.0#))
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar
                        Else
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * (-1.0# * .cSTOKLAR.sto_birim4_katsayi)
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar
                        End If

                End Select
                ' ListeyeEkle returns True when the line merged into an existing record. That
                ' row's quantity on screen is then out of date, so the whole list is redrawn.
                ' Otherwise only the new last record is inserted at the top.
                If ListeyeEkle(New clsRecord(cRecordList.Count + 1, .cSTOKLAR.sto_kod, .cSTOKLAR.sto_isim, _
                                             .cSTOKLAR.sto_sat_cari_kod, sTedarikciUnvan, .cSTOK_HAREKETLERI.sth_miktar, .cBEDEN_HAREKETLERI.BdnHar_BedenNo, 0, .cboRenk.Text, 0, .cboBeden.Text, .cSTOK_HAREKETLERI.sth_vergi_pntr)) _
                                             = True Then
                    RefreshList()
                Else
                    'listeye yeni eklendi...
                    InsertElement(lwList, cRecordList.Item(cRecordList.Count - 1), True)

                End If

            End If

            .Dispose()
        End With

Cikis:
        txtBarkod.Text = ""
        txtBarkod.Focus()
        Exit Function

HATA:
        MsgBox("(Bul) HATA:" + Err.Number.ToString + " " + Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' A line matches only when both StokKod and BedenNo are equal. A match adds only the quantity:
    ''' the new record's colour and size text are dropped. Only the first match is updated.
    ''' </summary>
    Private Function ListeyeEkle(ByVal cRecord As clsRecord) As Boolean
        '***********************************************************************************************************************
        'true     ----> listede kayıt varmış stok miktarı günceledi
        'false    ----> listede kayıt yok, yeni eklendi
        '***********************************************************************************************************************
        Dim cBufferRecord As New clsRecord
        Dim bKayitVarmi As Boolean

        bKayitVarmi = False

        For Each cBufferRecord In cRecordList
            If cBufferRecord.StokKod = cRecord.StokKod And cBufferRecord.BedenNo = cRecord.BedenNo Then
                cBufferRecord.mMiktar += cRecord.mMiktar
                bKayitVarmi = True
                Exit For
            End If
        Next

        If bKayitVarmi Then
            Return True
        Else
            cRecordList.Add(cRecord)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads cari_unvan1 for an account code, from the local SQL CE copy or from the remote SQL
    ''' Server depending on glb_OnlineCariKart. It returns "" when no row matches or the value is
    ''' DBNull, and the code is passed as a parameter, with Nothing sent as "".
    ''' </summary>
    Private Function GetTedarikciUnvan(ByVal CariKod As String) As String
        On Error GoTo HATA
        Dim dbComm As New SqlCeCommand
        Dim dbCommSQL As New SqlClient.SqlCommand
        Dim dbReader As SqlCeDataReader
        Dim dbReaderSQL As SqlClient.SqlDataReader
        Dim bDBConnKapatilacak As Boolean = False
        Dim sReturn As String = ""

        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            'lokalden okuyor
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = @cari_kod"
            dbComm.Parameters.Add(New SqlCeParameter("@cari_kod", If(CariKod, "")))
            dbReader = dbComm.ExecuteReader

            If dbReader.Read Then
                sReturn = IfDBNull(dbReader("cari_unvan1"), "")
            End If
            dbReader.Close()
            dbReader.Dispose()
            dbComm.Dispose()


        Else
            ' The remote connection is opened here only if it is not already open, and
            ' bDBConnKapatilacak records this. Only a connection opened by this call is closed
            ' again, both on success and in the error handler.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Function
                End If
                bDBConnKapatilacak = True
            End If

            dbCommSQL.Connection = dbConn
            dbCommSQL.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = @cari_kod"
            dbCommSQL.Parameters.Add(New SqlClient.SqlParameter("@cari_kod", If(CariKod, "")))
            dbReaderSQL = dbCommSQL.ExecuteReader

            If dbReaderSQL.Read Then
                sReturn = IfDBNull(dbReaderSQL("cari_unvan1"), "")
            End If
            dbReaderSQL.Close()

        End If

        If bDBConnKapatilacak Then StopDBConn()
        ' Returns here, before the HATA label. An error instead falls through the handler and ends
        ' with the default Nothing.
        Return sReturn

HATA:
        If Not IsNothing(dbReader) Then dbReader.Close()
        If Not dbReaderSQL Is Nothing Then If dbReaderSQL.IsClosed = False Then dbReaderSQL.Close()
        If bDBConnKapatilacak Then StopDBConn()
        MsgBox("(GetTedarikciUnvan) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Rebuilds the whole list view from cRecordList. Each record is inserted at the top, so the
    ''' newest record is shown first, and record i gets the text i+1. The view is hidden during the
    ''' rebuild and shown again even on error.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo HATA
        Dim i As Long

        lwList.Visible = False
        Application.DoEvents()

        lwList.Items.Clear()

        For i = 0 To cRecordList.Count - 1
            InsertElement(lwList, cRecordList(i), True)
        Next
        lwList.Visible = True

        Exit Sub
HATA:
        lwList.Visible = True
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' The row text is the current item count + 1. Both callers insert at the top while the view
    ''' and cRecordList are in step, so the text stays equal to the record's index + 1, which is
    ''' what cmdCikar depends on.
    ''' </summary>
    Private Sub InsertElement(ByVal lw As ListView, ByVal cRecord As clsRecord, ByVal bBasaEkle As Boolean)
        Dim lwiRecord As New ListViewItem

        lwiRecord = New ListViewItem(lw.Items.Count + 1)
        lwiRecord.SubItems.Add(cRecord.StokKod)
        lwiRecord.SubItems.Add(cRecord.StokIsmi)
        lwiRecord.SubItems.Add(cRecord.TedarikciKodu & "-" & cRecord.TedarikciUnvan)
        lwiRecord.SubItems.Add(cRecord.mMiktar)
        lwiRecord.SubItems.Add(cRecord.Renk)
        lwiRecord.SubItems.Add(cRecord.Beden)

        If bBasaEkle Then
            lw.Items.Insert(0, lwiRecord)
        Else
            lw.Items.Add(lwiRecord)
        End If
    End Sub

    Private Sub txtBarkod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown
        ' Enter from the scanner takes the same path as the search button.
        If e.KeyCode = Keys.Enter Then cmdBul_Click(sender, e)
    End Sub

    Private Sub cmdStokSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStokSec.Click
        On Error GoTo HATA

        Bul()
        Exit Sub
HATA:
        MsgBox("(cmdStokSec) Hata:" + Err.Number.ToString + "-" + Err.Description)
    End Sub

    Private Sub cmdCikar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCikar.Click
        On Error GoTo HATA
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If MsgBox("Satırı silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Satır Sil?") = MsgBoxResult.Yes Then
            ' Turns the row text back into a 0-based index into cRecordList. This is correct only
            ' because RefreshList and InsertElement number the rows this way.
            Dim iRow As Long = lwList.FocusedItem.Text - 1
            cRecordList.RemoveAt(iRow)
            ' Rows after the removed one shift down by one index, so the view is fully redrawn to
            ' renumber them.
            RefreshList()
        End If

        Exit Sub
HATA:
        MsgBox("(cmdCikar) Hata:" + Err.Number.ToString + "-" + Err.Description)
    End Sub

    ''' <summary>
    ''' Groups cRecordList by supplier code, keeping first-seen order, into clsRecordList buckets of
    ''' cloned records with a running ToplamMiktar. It then writes one summary line per supplier.
    ''' The supplier title is fetched again for each line, so with remote accounts every line makes
    ''' a database round trip.
    ''' </summary>
    Private Sub cmdHazirla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHazirla.Click
        On Error GoTo HATA
        Dim aTedarikciList As New ArrayList
        Dim bKayitVarmi As Boolean
        Dim cBufferRecord As New clsRecord
        Dim cRecordListFiltrelenmis As New clsRecordList
        Dim cTedarikciBased As clsRecordList

        bKayitVarmi = False
        cBufferRecord = New clsRecord

        For Each cBufferRecord In cRecordList
            bKayitVarmi = False
            ' Searches the buckets already built, in order. The first bucket with the same
            ' supplier code takes the record.
            For Each cRecordListFiltrelenmis In aTedarikciList
                If cRecordListFiltrelenmis.TedarikciKodu = cBufferRecord.TedarikciKodu Then
                    'listede kayıt varmış stok miktarı günceledi
                    cRecordListFiltrelenmis.ToplamMiktar += cBufferRecord.mMiktar
                    cRecordListFiltrelenmis.Add(cBufferRecord.clone)
                    bKayitVarmi = True
                    Exit For
                End If
            Next

            'Kayıt yok, yeni eklenecek...
            If Not bKayitVarmi Then
                cTedarikciBased = New clsRecordList
                cTedarikciBased.TedarikciKodu = cBufferRecord.TedarikciKodu
                cTedarikciBased.ToplamMiktar = cBufferRecord.mMiktar
                cTedarikciBased.Add(cBufferRecord.clone)
                aTedarikciList.Add(cTedarikciBased)
            End If
        Next

        txtOzet.Text = ""
        Dim ITedarikciLisStep As clsRecordList
        For Each ITedarikciLisStep In aTedarikciList
            ' Lines are separated by CR LF so the multi-line text box breaks them.
            txtOzet.Text &= ITedarikciLisStep.TedarikciKodu & "-" & GetTedarikciUnvan(ITedarikciLisStep.TedarikciKodu) & _
                        "   Miktar:" & ITedarikciLisStep.ToplamMiktar & Chr(13) & Chr(10)
        Next

        Exit Sub
HATA:
        MsgBox("(cmdHazirla) Hata:" + Err.Number.ToString + "-" + Err.Description)
        Exit Sub
    End Sub


    ''' <summary>
    ''' Groups the list by supplier in the same way as cmdHazirla, and also notes whether any line
    ''' has a size. After confirmation and a numeric check of the sequence, it makes sure the block
    ''' of numbers it will use is free. It then writes everything in one transaction and saves the
    ''' next sequence and the series as settings.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        On Error GoTo HATA
        Dim dbTrans As SqlCeTransaction
        Dim dbComm As New SqlCeCommand
        Dim dbReader As SqlCeDataReader
        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True)
        Dim cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True)
        Dim aTedarikciList As New ArrayList
        Dim bKayitVarmi As Boolean
        Dim cBufferRecord As New clsRecord
        Dim cRecordListFiltrelenmis As New clsRecordList
        Dim cTedarikciBased As clsRecordList
        Dim iCount As Long
        Dim dblDovizKuru As Double
        Dim eEvrakTuru As typEvrakTuru

        Dim nLocalSatirNo As Long = 0
        Dim nLocalMasterEvrakNo As Long = 0
        Dim nOdemeOp As Long = 0
        Dim bBedenVarmi As Boolean = False
        dblDovizKuru = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        Dim cCARI_HESAPLAR As New clsCARI_HESAPLAR(True)
        If dblDovizKuru = 0 Then dblDovizKuru = 1

        Dim dblDovizKuruStok As Double = 1
        Dim bStokBakiyeGuncellenecek As Boolean
        ' Read once per save. Only the value "1" turns on stock balance updates.
        If GetSetting("frmGuncelle.StokBakiye", "") = "1" Then
            bStokBakiyeGuncellenecek = True
        Else
            bStokBakiyeGuncellenecek = False
        End If

        bKayitVarmi = False
        cBufferRecord = New clsRecord
        For Each cBufferRecord In cRecordList
            bKayitVarmi = False
            For Each cRecordListFiltrelenmis In aTedarikciList

                If cRecordListFiltrelenmis.TedarikciKodu = cBufferRecord.TedarikciKodu Then
                    'listede kayıt varmış stok miktarı günceledi
                    cRecordListFiltrelenmis.ToplamMiktar += cBufferRecord.mMiktar
                    ' This flag covers the whole list. Once any line has a size, each line below
                    ' checks its own BedenNo before writing a size row.
                    If cBufferRecord.BedenNo > 0 Then bBedenVarmi = True
                    cRecordListFiltrelenmis.Add(cBufferRecord.clone)
                    bKayitVarmi = True
                    Exit For
                End If
            Next

            'Kayıt yok, yeni eklenecek...
            If Not bKayitVarmi Then
                cTedarikciBased = New clsRecordList
                cTedarikciBased.TedarikciKodu = cBufferRecord.TedarikciKodu
                cTedarikciBased.ToplamMiktar = cBufferRecord.mMiktar
                If cBufferRecord.BedenNo > 0 Then bBedenVarmi = True
                cTedarikciBased.Add(cBufferRecord.clone)
                aTedarikciList.Add(cTedarikciBased)
            End If
        Next

        If MsgBox("Kaydetmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Kaydet?") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' This check comes after the confirmation, and it guards each CLng of the sequence below.
        If Not IsNumeric(txtEvrakSira.Text) Then
            MsgBox("Evrak Seri numararı sayısal bir ifade olmak zorunda!")
            Exit Sub
        End If

        nLocalMasterEvrakNo = CLng(txtEvrakSira.Text)
        eEvrakTuru = typEvrakTuru.Irsaliye_ToptanIadeCikis

        cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True)
        cSTOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(eEvrakTuru, cSTOK_HAREKETLERI)
        dbComm.Connection = dbConnCE
        ' Each supplier gets its own consecutive number, so the whole range is checked for the
        ' same document type and series. For example, sequence 100 with 3 suppliers checks 100 to
        ' 102. With an empty list the range is 100 to 99, nothing matches, no note is written and
        ' the saved sequence stays 100.
        dbComm.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WHERE sth_evraktip=" & cSTOK_HAREKETLERI.sth_evraktip & _
                    "  AND  sth_evrakno_seri=@evrakno_seri AND sth_evrakno_sira >= " & CLng(txtEvrakSira.Text) & _
                    " AND sth_evrakno_sira <= " & CLng(txtEvrakSira.Text) + (aTedarikciList.Count - 1)
        dbComm.Parameters.Add(New SqlCeParameter("@evrakno_seri", txtEvrakSeri.Text.Trim))

        dbReader = dbComm.ExecuteReader
        If dbReader.Read Then
            ' A single existing row in the range stops the save before any transaction is started.
            If IfDBNull(dbReader("ToplamKayit"), 0) > 0 Then
                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & Chr(13) & Chr(10) & "Evrak Seri:" & txtEvrakSeri.Text & _
                       "  Sıra No:" & txtEvrakSira.Text)
                dbReader.Close()
                dbReader.Dispose()
                Exit Sub
            End If
        End If
        dbReader.Close()
        dbReader.Dispose()
        dbComm.Dispose()


        nLocalMasterEvrakNo = CLng(txtEvrakSira.Text)


        nLocalSatirNo = 0
        nOdemeOp = 1
        nLocalMasterEvrakNo = CLng(txtEvrakSira.Text)

        ' One delivery note per supplier, in first-seen order. Each note takes the next
        ' consecutive number and numbers its lines again from 0. All notes, their size rows and
        ' the stock balance changes are written in one transaction, so an error leaves none of them.
        dbTrans = dbConnCE.BeginTransaction()
        For iCount = 0 To aTedarikciList.Count - 1
            ' Buckets keep their first-seen order, so the first supplier gets the typed sequence
            ' number.
            cTedarikciBased = aTedarikciList(iCount)

            '****************************************************************************************************************************
            ' tedarikci info
            '****************************************************************************************************************************
            cCARI_HESAPLAR = New clsCARI_HESAPLAR(True)
            dbComm = New SqlCeCommand
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod=@cari_kod"
            dbComm.Parameters.Add(New SqlCeParameter("@cari_kod", If(cTedarikciBased.TedarikciKodu, "")))
            dbReader = dbComm.ExecuteReader

            If dbReader.Read Then
                ' Only the record number is read here. The rest of the account, including currency
                ' and shipping address, is loaded by Select_Local on the next call.
                cCARI_HESAPLAR.cari_RECno = IfDBNull(dbReader("cari_RECno"), 0)
            End If
            dbReader.Close()
            dbReader.Dispose()
            dbComm.Dispose()

            cCARI_HESAPLAR.Select_Local()

            '****************************************************************************************************************************
            ' kur bilgisi
            '****************************************************************************************************************************
            dblDovizKuru = GetDovizKuru(cCARI_HESAPLAR.cari_doviz_cinsi, AktifDovizTuru)
            ' A rate of 0 is stored as 1, so the movement never carries a zero exchange rate.
            If dblDovizKuru = 0 Then dblDovizKuru = 1
            '****************************************************************************************************************************

            nLocalSatirNo = 0

            ' Each cloned record becomes one stock movement line. The movement is built fresh from
            ' the return document template, and its quantity is stored in the base unit with
            ' pointer 1, because Bul has already converted it.
            For Each cBufferRecord In cTedarikciBased
                cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True)
                cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True)
                cSTOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(eEvrakTuru, cSTOK_HAREKETLERI)
                With cSTOK_HAREKETLERI
                    .sth_evrakno_seri = txtEvrakSeri.Text.Trim
                    .sth_evrakno_sira = nLocalMasterEvrakNo
                    .sth_stok_kod = cBufferRecord.StokKod
                    .sth_miktar = cBufferRecord.mMiktar
                    .sth_miktar2 = cBufferRecord.mMiktar
                    .sth_vergi_pntr = cBufferRecord.VergiPntr
                    .sth_birim_pntr = 1
                    .sth_satirno = nLocalSatirNo
                    .sth_fat_recid_dbcno = 0
                    .sth_fat_recid_recno = 0
                    .sth_cari_kodu = cTedarikciBased.TedarikciKodu
                    .sth_tarih = dtTarih.Value.Date
                    .sth_belge_tarih = .sth_tarih
                    .sth_malkbl_sevk_tarihi = .sth_tarih
                    .sth_fis_tarihi = .sth_tarih
                    .sth_lastup_date = .sth_tarih
                    ' The last-update stamp is the chosen document day plus the current clock
                    ' time. For example, at 14:05:09 the three DateAdd calls add 14 hours, 5
                    ' minutes and 9 seconds to midnight of that day.
                    .sth_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_lastup_date)
                    .sth_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_lastup_date)
                    .sth_lastup_date = DateAdd(DateInterval.Second, Now.Second, .sth_lastup_date)
                    'burayısadece locale atılacak sth_RECno kullanılacak
                    .sth_evrakno_seri = txtEvrakSeri.Text.Trim
                    .sth_evrakno_sira = nLocalMasterEvrakNo
                    .sth_giris_depo_no = glb_dep_no
                    .sth_cikis_depo_no = glb_dep_no
                    .sth_stok_srm_merkezi = glb_som_kod
                    .sth_cari_srm_merkezi = glb_som_kod
                    .sth_plasiyer_kodu = glb_per_kod

                    ' The currency and shift dates get a fixed DateSerial value. sth_fis_tarihi is
                    ' assigned again below, and that later value is the one stored.
                    .sth_kur_tarihi = DateSerial(1899, 12, 30)
                    .sth_har_doviz_cinsi = cCARI_HESAPLAR.cari_doviz_cinsi
                    .sth_stok_doviz_cinsi = cCARI_HESAPLAR.cari_doviz_cinsi
                    .sth_har_doviz_kuru = dblDovizKuru
                    .sth_alt_doviz_kuru = dblDovizKuruStok
                    .sth_stok_doviz_kuru = 1
                    .sth_fis_tarihi = DateSerial(1899, 12, 30)
                    .sth_adres_no = cCARI_HESAPLAR.cari_sevk_adres_no
                    .sth_vardiya_tarihi = DateSerial(1899, 12, 30)
                    .sth_belge_no = "PPC"
                    .sth_fileid = 16
                    ' A payment option already set by the template is kept. Otherwise it becomes
                    ' nOdemeOp, which is 1.
                    If cSTOK_HAREKETLERI.sth_odeme_op = 0 Then
                        .sth_odeme_op = nOdemeOp
                    Else
                        .sth_odeme_op = cSTOK_HAREKETLERI.sth_odeme_op
                    End If

                    ' The balance change goes through the same transaction, so a rollback undoes
                    ' it together with the movement rows.
                    If bStokBakiyeGuncellenecek Then StokBakiyeGuncelle(glb_dep_no, .sth_stok_kod, .sth_tip, .sth_miktar, 1, dbTrans)

                    ' A record number of 0 means the row is not stored yet, so it is inserted.
                    ' Otherwise the existing row is updated.
                    If .sth_RECno = 0 Then
                        .Insert_Local(dbTrans)
                    Else
                        .Update_Local(dbTrans)
                    End If

                End With

                If bBedenVarmi Then

                    If cBufferRecord.BedenNo > 0 Then
                        With cBEDEN_HAREKETLERI
                            .BdnHar_DRECid_DBCno = 0
                            ' The size row is linked to the movement through sth_RECno, so it has
                            ' to be written after the movement's Insert_Local or Update_Local
                            ' above.
                            .BdnHar_DRECid_RECno = cSTOK_HAREKETLERI.sth_RECno
                            .BdnHar_HarGor = cBufferRecord.mMiktar
                            .BdnHar_BedenNo = cBufferRecord.BedenNo
                            .BdnHar_fileid = 113
                            .BdnHar_Tipi = "S"
                            ' A size row is written only for a positive quantity. Lines with
                            ' BedenNo 0 never reach this point.
                            If .BdnHar_HarGor > 0 Then
                                If .BdnHar_RECno = 0 Then
                                    .Insert_Local(dbTrans)
                                Else
                                    .Update_Local(dbTrans)
                                End If
                            End If

                        End With
                    End If
                End If

                nLocalSatirNo += 1
            Next

            ' After the loop this is one past the last number used. For example, starting at 100
            ' with 3 suppliers leaves 103, which is saved as the next sequence.
            nLocalMasterEvrakNo += 1
        Next
        ' The next sequence and the series are saved only after the commit, so a failed save does
        ' not advance the numbering.
        dbTrans.Commit()

        glb_IrsaliyeGuncelSira = nLocalMasterEvrakNo
        SaveSetting("glb_IrsaliyeGuncelSira", glb_IrsaliyeGuncelSira)

        glb_IrsaliyeGuncelSeriNo = txtEvrakSeri.Text.Trim
        SaveSetting("glb_IrsaliyeGuncelSeriNo", glb_IrsaliyeGuncelSeriNo)

        Me.DialogResult = DialogResult.OK
        Me.Close()

        Exit Sub
HATA:
        If Not IsNothing(dbReader) Then dbReader.Close()
        ' dbTrans is still Nothing when the error happens before BeginTransaction. In that case
        ' nothing has been written, and only the open reader is closed.
        If Not dbTrans Is Nothing Then dbTrans.Rollback()
        MsgBox("cmdKaydet) Hata:" + Err.Number.ToString + "-" + Err.Description)
    End Sub

End Class
