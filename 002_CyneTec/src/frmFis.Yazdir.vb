' Recalculates the document's totals from the line items in clSTOK_HAREKETLERI, prints several
' document kinds and shows or hides form controls for each document kind. The totals method sums
' the iskonto and masraf amounts from every line and turns them into cascaded percentages. It also
' computes per-line vergi and writes the totals to the form's labels and text boxes, using the
' shared bNoAction flag to block re-entry while it writes. Each *_Yazdir method gets a query
' string, runs a SqlCeDataReader on modMain.dbConnCE and passes the reader to
' frmPrintPreview.FormPrint with a report name from a glb_ setting, then releases the preview,
' reader and command. The FormatForm_* methods only change Visible or Enabled, so the controls
' they leave alone keep whatever state they already had.
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Percentages are cascaded: each iskonto percentage is taken against what remains after the
    ''' earlier slots. Example for one line: sth_tutar 1000, iskonto1 100, iskonto2 90, masraf1 81
    ''' and a vergi rate of 18. That gives 10% (100/1000), then 10% (90/900), leaving 810. The
    ''' masraf percentage is 81/810 = 10%, and the total iskonto is 1000 - 810 = 190, or 19.00%.
    ''' </summary>
    Private Sub IskontoMasrafHesapla(Optional ByVal bGeriyeDegerAtama As Boolean = False)
        ' Any runtime error jumps to HataYakala, so labels written before the failure keep their
        ' new values while later ones keep their old ones.
        On Error GoTo HataYakala
        '********************************************************************************************************
        'Amac:                   Fatura tutarı üzerinden yapılan "genel" iskonto/masraf hesaplarını yapar.
        'Parametre Aciklamasi:   [bGeriyeDegerAtama] isimli parametre girilmezse form üzerindeki yüzde olarak yazılmış
        '                        iskonto/masraf oranlarını alır ve geriye piyasadaki dejeri hesaplayarak atar.
        '                        Eğer bir değer paremetre geçilirse tersini yapar. Yani; form üzerindeki tutarları alır
        '                        ve geriye yüzde değerini db ye atar. 
        'Genel Parametreler:     mIskonto(6)
        '                        mIskontoYuzde(6)
        '                        mMasraf(4)
        '                        mMasrafYuzde(4)
        'Genel Form Elemanları:  txtIskontoTutar(/i/)
        '                        txtIskonto(/i/)
        '                        txtMasrafTutar1
        '                        txtMasraf1
        '                        lblTMiktar()
        '                        lblToplam()
        '                        lblToplamIskonto()
        '                        lblToplamMasraf()
        '                        lblToplamIskontoYuzdesi()
        '                        lblToplamMasrafYuzdesi()
        '                        lblAraToplam2()
        '                        lblKDVTutar()
        '                        lblGenelToplam()
        '********************************************************************************************************
        ' Kendisini otomatik terekrar çağırmasını engeller
        If bNoAction = True Then Exit Sub
        ' The flag must be set before any text box is written below. It is cleared at the normal
        ' end of the method and in the error handler.
        bNoAction = True

        Dim i As Long
        ' This instance is replaced by the collection's items in both loops below.
        Dim Litem As New clsSTOK_HAREKETLERI(True)
        ' İskonto sıfırlama
        For i = 1 To 6
            ' The mIskonto and mMasraf arrays are fields filled only by accumulation, so without
            ' this reset every call would add onto the previous call's sums. Slots are used from
            ' index 1, and index 0 is never touched here.
            mIskonto(i) = 0
        Next
        ' Masraf sıfırlama
        For i = 1 To 4
            mMasraf(i) = 0
        Next
        Dim nTutar As Double
        Dim nVergi As Double
        Dim cAraToplam As Double

        ' ****************** GECICI KOD BASLANGICI *****************
        ' fiyata etkili iskonto ve masraflar topla
        Dim nAraToplam As Double = 0
        ' With an empty collection all sums stay 0, and every percentage below takes its zero
        ' branch.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            Litem = clSTOK_HAREKETLERI.Item(i)
            'fatura seviye iskontolar
            mIskonto(1) = mIskonto(1) + Litem.sth_iskonto1
            mIskonto(2) = mIskonto(2) + Litem.sth_iskonto2
            mIskonto(3) = mIskonto(3) + Litem.sth_iskonto3
            mIskonto(4) = mIskonto(4) + Litem.sth_iskonto4
            mIskonto(5) = mIskonto(5) + Litem.sth_iskonto5
            mIskonto(6) = mIskonto(6) + Litem.sth_iskonto6
            'fatura seviye masraflar
            mMasraf(1) = mMasraf(1) + Litem.sth_masraf1
            mMasraf(2) = mMasraf(2) + Litem.sth_masraf2
            mMasraf(3) = mMasraf(3) + Litem.sth_masraf3
            mMasraf(4) = mMasraf(4) + Litem.sth_masraf4

            ' nAraToplam is the gross total before any iskonto, and it is the base for the total
            ' percentage shown later.
            nAraToplam = nAraToplam + Litem.sth_tutar
        Next

        ' iskontoları topla
        Dim nTopIskonto As Double
        nTopIskonto = 0
        For i = 1 To 6
            nTopIskonto = nTopIskonto + mIskonto(i)
        Next

        ' masrafları topla
        Dim nTopMasraf As Double
        nTopMasraf = 0
        For i = 1 To 4
            nTopMasraf = nTopMasraf + mMasraf(i)
        Next

        ' ana tutara göre yüzdeye çevir
        cAraToplam = nAraToplam
        ' cAraToplam starts at the gross total and shrinks by each slot's amount, so slot i's
        ' percentage is relative to the amount left after slots 1 to i-1.
        For i = 1 To 6
            If cAraToplam <> 0 Then
                ' Yüzde olarak verilmişse sorun yok ama tutar olarak verilmişse orasını düzelt.
                mIskontoYuzde(i) = mIskonto(i) / cAraToplam * 100
            Else
                mIskontoYuzde(i) = 0
            End If
            ' The subtraction runs even when the base was 0, so after six passes cAraToplam is the
            ' gross total minus every iskonto amount.
            cAraToplam = cAraTOplam - mIskonto(i)  ' Bir sonraki iskonto yüzdesi için normal olmayan fakat gerekli bir işlem
        Next i
        ' Only masraf slot 1 gets a percentage, taken against the amount after all six iskonto
        ' slots (81 / 810 * 100 = 10 in the example).
        If cAraToplam <> 0 Then
            mMasrafYuzde(1) = mMasraf(1) / cAraToplam * 100
        Else
            mMasrafYuzde(1) = 0
        End If

        ' toplam indirim değerini al
        nTopIskonto = (nAraToplam - cAraToplam)


        ' toplam indirimleri göster
        lblToplamIskonto.Text = Format(nTopIskonto, "#,##0.00")
        ' From here on the displayed masraf total and the later general total use masraf slot 1
        ' only, while all four slots still enter the masraf vergi at the line level.
        nTopMasraf = mMasraf(1)
        lblToplamMasraf.Text = Format(nTopMasraf, "#,##0.00")
        ' toplam iskonto yüzdesi ve masraf yüzdesini göster
        If nAraToplam <> 0 Then
            ' The iskonto percentage is relative to the gross total (190 * 100 / 1000 = 19.00),
            ' while the masraf percentage is relative to the net after iskonto.
            lblToplamIskontoYuzdesi.Text = Format(nTopIskonto * 100 / nAraToplam, "#,##0.00")
            If cAraToplam <> 0 Then lblToplamMasrafYuzdesi.Text = Format(nTopMasraf * 100 / cAraToplam, "#,##0.00") Else lblToplamMasrafYuzdesi.Text = Format(0, "#,##0.00")
        Else
            lblToplamIskontoYuzdesi.Text = Format(0, "#,##0.00")
            lblToplamMasrafYuzdesi.Text = Format(0, "#,##0.00")
        End If

        ' Tek Tek iskonto tutar ve yüzde değerlerini belirt
        txtIskontoTutar1.Text = Format(mIskonto(1), "#,##0.00")
        txtIskontoTutar2.Text = Format(mIskonto(2), "#,##0.00")
        txtIskontoTutar3.Text = Format(mIskonto(3), "#,##0.00")
        txtIskontoTutar4.Text = Format(mIskonto(4), "#,##0.00")
        txtIskontoTutar5.Text = Format(mIskonto(5), "#,##0.00")
        txtIskontoTutar6.Text = Format(mIskonto(6), "#,##0.00")
        ' Only masraf slot 1 has an amount box that is filled here.
        txtMasrafTutar1.Text = Format(mMasraf(1), "#,##0.00")

        ' yüzdelik değerleri garanti etmek için bir kere daha işlet
        If bGeriyeDegerAtama = False Then
            ' When the caller passes True, the percentage boxes are left as the user typed them.
            ' When it passes False, they receive the raw Double values without the "#,##0.00"
            ' format. Any handler that calls back into this method while these writes run returns
            ' at once, because bNoAction is already True.
            txtIskonto1.Text = mIskontoYuzde(1)
            txtIskonto2.Text = mIskontoYuzde(2)
            txtIskonto3.Text = mIskontoYuzde(3)
            txtIskonto4.Text = mIskontoYuzde(4)
            txtIskonto5.Text = mIskontoYuzde(5)
            txtIskonto6.Text = mIskontoYuzde(6)
            txtMasraf1.Text = mMasrafYuzde(1)
        End If

        Dim nAra1 As Double = 0
        Dim nGenelToplam As Double
        Dim nToplamMiktar As Double
        ' Ara Toplam2 (iskontolar toplamından sonraki = Matrah)
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            Litem = clSTOK_HAREKETLERI.Item(i)

            ' nAra1 is the line's net amount after its own six iskonto values (1000 - 100 - 90 =
            ' 810 in the example).
            nAra1 = Litem.sth_tutar - Litem.sth_iskonto1 - Litem.sth_iskonto2 - Litem.sth_iskonto3 - Litem.sth_iskonto4 - Litem.sth_iskonto5 - Litem.sth_iskonto6
            ' The rate looked up from sth_vergi_pntr is divided by 100 and applied to the net line
            ' amount, for example 0.18 * 810 = 145.80.
            Litem.sth_vergi = (modDatabase.GetVergiYuzdeFromVergiNo(Litem.sth_vergi_pntr) / 100) * nAra1
            ' Copying the pointer makes the line's masraf amounts use the same vergi rate as its
            ' goods, overwriting any masraf pointer the line had.
            Litem.sth_masraf_vergi_pntr = Litem.sth_vergi_pntr
            ' The masraf vergi covers all four masraf slots of the line, for example 0.18 * 81 =
            ' 14.58.
            Litem.sth_masraf_vergi = (modDatabase.GetVergiYuzdeFromVergiNo(Litem.sth_masraf_vergi_pntr) / 100) * (Litem.sth_masraf1 + Litem.sth_masraf2 + Litem.sth_masraf3 + Litem.sth_masraf4)

            ' kdv tutarı güncelle
            clSTOK_HAREKETLERI.Item(i) = Litem

            ' Locals such as nTutar and nGenelToplam start at 0 on every call, so these sums hold
            ' only this pass's lines. Quantity and gross amount come from the line unchanged,
            ' while the general total uses the net amount plus both vergi amounts.
            With Litem
                nTutar = nTutar + .sth_tutar
                nVergi = nVergi + .sth_vergi + .sth_masraf_vergi
                nGenelToplam = nGenelToplam + nAra1 + .sth_vergi + .sth_masraf_vergi
                nToplamMiktar = nToplamMiktar + .sth_miktar
            End With

        Next

        ' Masraf slot 1 is added once for the whole document, not per line. Example: 810 + 145.80
        ' + 14.58 + 81 = 1051.38, and lblAraToplam2 below shows 1000 - 190 + 81 = 891.
        nGenelToplam = nGenelToplam + nTopMasraf

        ' toplam miktar
        lblTMiktar.Text = Format(nToplamMiktar, "#,##0.00")
        ' toplam masraf
        lblToplamMasraf.Text = Format(nTopMasraf, "#,##0.00")
        ' ara toplam
        lblToplam.Text = Format(nTutar, "#,##0.00")
        ' toplamdaki indirimler
        lblToplamIndirim.Text = Format(nTopIskonto, "#,##0.00")
        ' iskontolar düsüldükten sonraki toplam
        lblAraToplam2.Text = Format(nTutar - nTopIskonto + nTopMasraf, "#,##0.00")
        ' kalem olarak eklenmis vergiler
        lblKDVTutar.Text = Format(nVergi, "#,##0.00")
        ' genel toplam
        lblGenelToplam.Text = Format(nGenelToplam, "#,##0.00")
        ' ****************** GECICI KOD BITIS *****************

        bNoAction = False
        ' Keeps the normal path from falling into the handler, which would show an error box with
        ' Err.Number 0.
        Exit Sub
HataYakala:
        ' Clearing the flag here matters because a flag left True would make every later call
        ' return immediately, and the totals would stop updating.
        bNoAction = False
        MsgBox("(IskontoMasrafHesapla) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub EnableDisableIskontoOran()

    End Sub
    Private Sub EnableDisableMasrafOran()
    End Sub

    ''' <summary>
    ''' Prints with the glb_RptFatura report, using a query built from the cha_RECno of the first
    ''' item in clCARI_HESAP_HAREKETLERI.
    ''' </summary>
    Private Sub Fatura_Yazdir()
        On Error GoTo HataVar
        '********************************************************************************************************
        'Amac:          Faturayı yazdıracak
        '********************************************************************************************************
        Dim bPreview As Boolean = False
        Dim Litem As clsCARI_HESAP_HAREKETLERI

        ' With no item there is no record number to query, so the method returns without any
        ' message.
        If clCARI_HESAP_HAREKETLERI.Count = 0 Then Exit Sub


        Litem = New clsCARI_HESAP_HAREKETLERI(True)
        Dim Kalem As clsSTOK_HAREKETLERI
        Kalem = New clsSTOK_HAREKETLERI(True)
        Dim BedenKalem As clsBEDEN_HAREKETLERI
        BedenKalem = New clsBEDEN_HAREKETLERI(True)

        Dim cmd As SqlCeCommand
        Litem = clCARI_HESAP_HAREKETLERI.Item(0)
        cmd = New SqlCeCommand
        cmd.Connection = modMain.dbConnCE
        cmd.CommandText = GetFaturaQuery(Litem.cha_RECno)
        ' An empty string from the query builder is the only failure signal checked here, and it
        ' is reported before any reader is opened.
        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("Fatura Sorgusunda hata var!")
            Exit Sub
        End If
        Dim Dr As SqlCeDataReader
        Dim preview As frmPrintPreview
        ' The reader is opened before the preview form is created, and it stays open until
        ' FormPrint has returned and the form has been disposed.
        Dr = cmd.ExecuteReader
        preview = New frmPrintPreview
        With preview
            ' Only the value 1 passes True for the preview argument; any other value passes False.
            If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False
            .FormPrint(glb_RptFatura, Dr, True, False, bPreview)
            .Dispose()
        End With
        Dr.Close()
        Dr.Dispose()
        cmd.Dispose()
        Exit Sub
HataVar:
        ' Dim variables are procedure-scoped in VB, so the handler can reach them, and the Nothing
        ' checks cover errors raised before each one was assigned.
        If Not preview Is Nothing Then preview.Dispose()
        ' In a single-line If, both statements after the colon run only when Dr is not Nothing.
        If Not Dr Is Nothing Then Dr.Close() : Dr.Dispose()
        If Not cmd Is Nothing Then cmd.Dispose()
        MsgBox("(Fatura_Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Uses the same pattern as Fatura_Yazdir, but keyed on the sth_RECno of the first stock line
    ''' and printed with glb_RptIrsaliye.
    ''' </summary>
    Private Sub Irsaliye_Yazdir()
        On Error GoTo HataVar
        '********************************************************************************************************
        'Amac:          İrsaliyeyi yazdıracak
        '********************************************************************************************************
        Dim bPreview As Boolean = False
        Dim Litem As clsCARI_HESAP_HAREKETLERI

        ' An empty line list ends the method without a message.
        If clSTOK_HAREKETLERI.Count = 0 Then Exit Sub


        Litem = New clsCARI_HESAP_HAREKETLERI(True)
        Dim Kalem As clsSTOK_HAREKETLERI
        Kalem = New clsSTOK_HAREKETLERI(True)
        Dim BedenKalem As clsBEDEN_HAREKETLERI
        BedenKalem = New clsBEDEN_HAREKETLERI(True)

        Dim cmd As SqlCeCommand
        Kalem = clSTOK_HAREKETLERI.Item(0)
        cmd = New SqlCeCommand
        cmd.Connection = modMain.dbConnCE
        cmd.CommandText = GetIrsaliyeQuery(Kalem.sth_RECno)
        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("Irsaliye Sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim Dr As SqlCeDataReader
        Dim preview As frmPrintPreview
        Dr = cmd.ExecuteReader
        preview = New frmPrintPreview
        With preview
            If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False
            .FormPrint(glb_RptIrsaliye, Dr, True, False, bPreview)
            .Dispose()
        End With
        Dr.Close()
        Dr.Dispose()
        cmd.Dispose()
        Exit Sub
HataVar:
        If Not preview Is Nothing Then preview.Dispose()
        If Not Dr Is Nothing Then Dr.Close() : Dr.Dispose()
        If Not cmd Is Nothing Then cmd.Dispose()
        MsgBox("(Irsaliye_Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Keyed on the kon_RECno of the first item in clKONSINYE_HAREKETLERI, but printed with the
    ''' same glb_RptIrsaliye report as Irsaliye_Yazdir.
    ''' </summary>
    Private Sub KonsinyeIrsaliye_Yazdir()
        On Error GoTo HataVar
        '********************************************************************************************************
        'Amac:          Konsinye irsaliyeyi yazdıracak
        '********************************************************************************************************
        Dim bPreview As Boolean = False
        Dim Litem As clsCARI_HESAP_HAREKETLERI

        If clKONSINYE_HAREKETLERI.Count = 0 Then Exit Sub


        Litem = New clsCARI_HESAP_HAREKETLERI(True)
        Dim Kalem As clsKONSINYE_HAREKETLERI
        Kalem = New clsKONSINYE_HAREKETLERI(True)
        Dim BedenKalem As clsBEDEN_HAREKETLERI
        BedenKalem = New clsBEDEN_HAREKETLERI(True)

        Dim cmd As SqlCeCommand
        Kalem = clKONSINYE_HAREKETLERI.Item(0)
        cmd = New SqlCeCommand
        cmd.Connection = modMain.dbConnCE
        cmd.CommandText = GetKonsinyeIrsaliyeQuery(Kalem.kon_RECno)
        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("Konsinye Irsaliye Sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim Dr As SqlCeDataReader
        Dim preview As frmPrintPreview
        Dr = cmd.ExecuteReader
        preview = New frmPrintPreview
        With preview
            If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False
            ' The report name is glb_RptIrsaliye, so this and Irsaliye_Yazdir share one layout and
            ' differ only in their query.
            .FormPrint(glb_RptIrsaliye, Dr, True, False, bPreview)
            .Dispose()
        End With
        Dr.Close()
        Dr.Dispose()
        cmd.Dispose()
        Exit Sub
HataVar:
        If Not preview Is Nothing Then preview.Dispose()
        If Not Dr Is Nothing Then Dr.Close() : Dr.Dispose()
        If Not cmd Is Nothing Then cmd.Dispose()
        MsgBox("(KonsinyeIrsaliye_Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Reads the rows currently stored in tmpAmbarFisiPrint rather than building a query from a
    ''' record number. It still returns early when clSTOK_HAREKETLERI is empty, and it records two
    ''' timings in form-level fields.
    ''' </summary>
    Private Sub AmbarFisi_Yazdir()
        On Error GoTo HataVar
        '********************************************************************************************************
        'Amac:         AmbarFisini yazdıracak
        '********************************************************************************************************
        Dim bPreview As Boolean = False
        Dim Litem As clsCARI_HESAP_HAREKETLERI

        If clSTOK_HAREKETLERI.Count = 0 Then Exit Sub


        ' DateTime ticks are 100-nanosecond units, so dividing by 10,000,000 gives seconds.
        timeLoadAmbarFisiQuery = Now.Ticks / 10000000

        Litem = New clsCARI_HESAP_HAREKETLERI(True)
        Dim Kalem As clsSTOK_HAREKETLERI
        Kalem = New clsSTOK_HAREKETLERI(True)
        Dim BedenKalem As clsBEDEN_HAREKETLERI
        BedenKalem = New clsBEDEN_HAREKETLERI(True)

        Dim cmd As SqlCeCommand
        Kalem = clSTOK_HAREKETLERI.Item(0)
        cmd = New SqlCeCommand
        cmd.Connection = modMain.dbConnCE
        ' Rows come out in MID order, which fixes their order in the report.
        cmd.CommandText = "SELECT * FROM tmpAmbarFisiPrint ORDER BY MID"
        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("AmbarFisi Sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim Dr As SqlCeDataReader

        Dr = cmd.ExecuteReader
        ' This subtraction turns the start value into elapsed seconds, covering everything from
        ' before the object creation up to ExecuteReader.
        timeLoadAmbarFisiQuery = (Now.Ticks / 10000000) - timeLoadAmbarFisiQuery

        Dim preview As frmPrintPreview
        preview = New frmPrintPreview
        With preview
            If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False
            .FormPrint(glb_RptAmbarFisi, Dr, True, False, bPreview)
            ' The preview form's own load time is copied out before the form is disposed.
            timeLoadPrintPreview = .timeLoadForm
            .Dispose()
        End With
        Dr.Close()
        Dr.Dispose()
        cmd.Dispose()
        Exit Sub
HataVar:
        If Not preview Is Nothing Then preview.Dispose()
        If Not Dr Is Nothing Then Dr.Close() : Dr.Dispose()
        If Not cmd Is Nothing Then cmd.Dispose()
        MsgBox("(AmbarFisi_Yazdir) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Prints the document whose record number the caller passes, so it does not depend on any
    ''' in-memory collection.
    ''' </summary>
    Private Sub DepolarArasiSiparisFisi_Yazdir(ByVal ssip_RECno As Long)
        On Error GoTo HataVar
        '********************************************************************************************************
        'Amac:         Depolar Arası Sipariş tipindeki belgeleri yazdıracak
        '********************************************************************************************************
        Dim Dr As SqlCeDataReader
        Dim cmd As SqlCeCommand
        Dim preview As frmPrintPreview

        cmd = New SqlCeCommand
        cmd.Connection = modMain.dbConnCE
        cmd.CommandText = GetDepolarArasiSiparisFisiQuery(ssip_RECno)
        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("Depolar arası sipariş sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The reader is opened before the report-selection dialog, so it stays open while the user
        ' chooses.
        Dr = cmd.ExecuteReader
        ' When glb_bRptAmbarFisiSorulsun is 1, a report chosen with OK is stored in the global
        ' glb_RptDepolarArasiSiparisFisi. That choice then also applies to later calls that do not
        ' ask again.
        If glb_bRptAmbarFisiSorulsun = 1 Then
            Dim selform As frmPrintDesigners
            selform = New frmPrintDesigners
            With selform
                .FormShow(typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi)
                If .Result = MsgBoxResult.Ok Then glb_RptDepolarArasiSiparisFisi = .ReportName
                .Dispose()
            End With
        End If
        Dim ReportName As String
        ' An empty report setting falls back to glb_RptAmbarFisi.
        If glb_RptDepolarArasiSiparisFisi = "" Then ReportName = glb_RptAmbarFisi Else ReportName = glb_RptDepolarArasiSiparisFisi

        preview = New frmPrintPreview
        With preview
            ' The preview argument is always True here, whatever glb_bPrintPreview holds.
            .FormPrint(ReportName, Dr, True, False, True)
            .Dispose()
        End With
        Dr.Close()
        Dr.Dispose()
        cmd.Dispose()
        Exit Sub
HataVar:
        If Not preview Is Nothing Then preview.Dispose()
        If Not Dr Is Nothing Then
            Dr.Close()
        End If
        If Not cmd Is Nothing Then cmd.Dispose()
        MsgBox("(DepolarArasiSiparisFisi_Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Prints with glb_RptSiparis, using a query built from the record number passed in.
    ''' </summary>
    Private Sub Siparis_Yazdir(ByVal sip_RecNo As Long)
        On Error GoTo HataVar
        '********************************************************************************************************
        'Amac:          Siparişi yazdıracak
        '********************************************************************************************************
        Dim bPreview As Boolean
        Dim Dr As SqlCeDataReader
        Dim BeTran As clsBEDEN_HAREKETLERI
        BeTran = New clsBEDEN_HAREKETLERI(True)

        Dim cmd As SqlCeCommand
        cmd = New SqlCeCommand
        cmd.Connection = modMain.dbConnCE
        cmd.CommandText = GetSiparisQuery(sip_RecNo)
        ' An empty query string stops the method before ExecuteReader and shows a message.
        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("Siparis Sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dr = cmd.ExecuteReader
        Dim preview As frmPrintPreview
        preview = New frmPrintPreview
        With preview
            ' As in the other print methods, only glb_bPrintPreview = 1 passes True for the
            ' preview argument.
            If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False
            .FormPrint(glb_RptSiparis, Dr, True, False, bPreview)
            .Dispose()
        End With
        Dr.Close()
        Dr.Dispose()
        cmd.Dispose()
        Exit Sub
HataVar:
        If Not preview Is Nothing Then preview.Dispose()
        If Not Dr Is Nothing Then
            Dr.Close()
        End If
        If Not cmd Is Nothing Then cmd.Dispose()
        MsgBox("(Siparis_Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ' ****************************************************************************
    ' Belge Turu
    ' ****************************************************************************
    Private Sub FormatForm_Irsaliye()
        ' Only shows the panel and hides nothing, so every other control keeps its current
        ' visibility.
        pnlSorumlulukMerkezi.Visible = True
    End Sub

    Private Sub FormatForm_AmbarFisi()
        ' This routine only hides controls, so calling it after another FormatForm_* method cannot
        ' bring back controls that method hid.
        lblCariHesap.Visible = False
        txtCariKodu.Visible = False
        txtCariUnvan.Visible = False
        cmdCariSelect.Visible = False
        lblSorMerkez.Visible = False
        txtSorMerkez.Visible = False
        cmdSorMerkezSelect.Visible = False
        lblPersonel.Visible = False
        lblSorumlu.Visible = False
        TabPage4.Visible = False
        cboODEMEPLANI.Visible = False
        lblOdemePlani.Visible = False
    End Sub

    Private Sub FormatForm_StokVirmanFisi()
        ' Hides the same controls as FormatForm_AmbarFisi, plus TabPage6, the exit-depot controls
        ' and the sevk adresi controls.
        lblCariHesap.Visible = False
        txtCariKodu.Visible = False
        txtCariUnvan.Visible = False
        cmdCariSelect.Visible = False
        lblSorMerkez.Visible = False
        txtSorMerkez.Visible = False
        cmdSorMerkezSelect.Visible = False
        lblPersonel.Visible = False
        lblSorumlu.Visible = False
        TabPage4.Visible = False
        TabPage4.Visible = False
        TabPage6.Visible = False
        TabPage6.Visible = False
        cboODEMEPLANI.Visible = False
        lblOdemePlani.Visible = False
        lblCikisDepo.Visible = False
        cmdCikisDepoSelect.Visible = False
        txtCikisDepo.Visible = False

        lblSevkAdresi.Visible = False
        cmdSevkAdresi.Visible = False
        txtSevkAdresi.Visible = False
    End Sub

    Private Sub FormatForm_IsEmri()
        ' Shows the pnlIsEmri panel, then hides the entry-depot, sevk adresi, cari,
        ' responsibility-center, personnel and payment-plan controls and TabPage4.
        pnlIsEmri.Visible = True
        lblGirisDepo.Visible = False
        txtGirisDepo.Visible = False
        cmdGirisDepoSelect.Visible = False
        lblSevkAdresi.Visible = False
        txtSevkAdresi.Visible = False
        cmdSevkAdresi.Visible = False

        lblCariHesap.Visible = False
        txtCariKodu.Visible = False
        txtCariUnvan.Visible = False
        cmdCariSelect.Visible = False
        lblSorMerkez.Visible = False
        txtSorMerkez.Visible = False
        cmdSorMerkezSelect.Visible = False
        lblPersonel.Visible = False
        lblSorumlu.Visible = False
        TabPage4.Visible = False

        cboODEMEPLANI.Visible = False
        lblOdemePlani.Visible = False
    End Sub

    Private Sub FormatForm_Fatura()
        lblGirisDepo.Visible = False
        txtGirisDepo.Visible = False
        cmdGirisDepoSelect.Visible = False
        ' For the listed Kapali evrak kinds, the kasa selector is shown and chkKapaliFatura is
        ' checked. For other kinds, neither the kasa controls nor the check box state is changed
        ' here.
        If EvrakTuru = typEvrakTuru.Fatura_KapaliHizmetSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanIadeAlis Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeIadeAlis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis Then
            lblKasa.Visible = True
            cboKasa.Visible = True
            chkKapaliFatura.Checked = True
        End If
        ' These lines run for every evrak kind and show the sevk adresi panel, the description
        ' fields, the vergi reset button and the check box.
        panelSevkAdresi.Visible = True

        lblAciklama.Visible = True
        txtAciklama.Visible = True
        cmdVergileriSifirla.Visible = True
        chkKapaliFatura.Visible = True
    End Sub

    Private Sub FormatForm_Siparis()
        ' Shows the delivery-date, delivery-type and payment-plan controls and hides the
        ' entry-depot controls.
        Label2.Visible = True
        Label3.Visible = True
        dtTeslimTarihi.Visible = True
        txtTeslimTuru.Visible = True
        cmdTeslimTuru.Visible = True
        lblOdemePlani.Visible = True
        cboODEMEPLANI.Visible = True
        lblGirisDepo.Visible = False
        txtGirisDepo.Visible = False
        cmdGirisDepoSelect.Visible = False
    End Sub

    Private Sub FormatForm_SiparisIhracat()
        Label2.Visible = True
        Label3.Visible = True
        dtTeslimTarihi.Visible = True
        txtTeslimTuru.Visible = True
        cmdTeslimTuru.Visible = True
        lblOdemePlani.Visible = True
        cboODEMEPLANI.Visible = True
        ' Same as FormatForm_Siparis, plus the pnlIhracatKodu panel. The delivery-type button is
        ' visible but disabled, so the user can see it but not click it.
        pnlIhracatKodu.Visible = True
        lblGirisDepo.Visible = False
        txtGirisDepo.Visible = False
        cmdGirisDepoSelect.Visible = False
        cmdTeslimTuru.Enabled = False
    End Sub
End Class
