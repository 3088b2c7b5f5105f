' Downloads data from the remote SQL Server into the local SQL Server CE database, and deletes
' local order records once their related documents have been transferred. The download routines
' follow one pattern: disable the controls, open the server connection with StartDBConn, copy the
' rows, then close the connection with StopDBConn and re-enable the controls. That pattern relies
' on shared state: dbConn, dbConnCE, bProses, Timer1, ProgressBar1, and the glb_Proses* progress
' and cancel globals. Each delete handler first counts local rows whose bTransfer is 0 and refuses
' to delete while any exist. Only after that does it remove rows whose bTransfer is -1 or -2.
Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Rebuilds the local CARI_HAREKETLER table account by account. Each account gets its newest
    ''' glb_nIndCariHareketSayisi movements as separate rows, plus one DEVİR row holding the signed
    ''' total of all its older movements. The success, cancel and connection-failure paths all end
    ''' at SON, which returns True. The error path has no Return, so callers receive Nothing.
    ''' </summary>
    Private Function CariHareketIndir()
        On Error GoTo HATA

        Dim arrCariKod As New ArrayList()
        Dim dbCmd As System.Data.SqlServerCe.SqlCeCommand, dbCmdLocal As System.Data.SqlClient.SqlCommand
        Dim i As Long
        Dim RecUrun As System.Data.SqlServerCe.SqlCeDataReader, RecUrunSvr As System.Data.SqlClient.SqlDataReader
        Dim sFilter As String = ""

        ' Refuses to start while IsAllCariHareketAreTransferred reports pending local data, before
        ' any control is disabled or any connection is opened.
        If IsAllCariHareketAreTransferred() = False Then

            MsgBox("Cari Bakiyelerini indirebilmeniniz için önce gönderilmemiş verileri göndermelisiniz !")
            Exit Function

        End If


        ' bProses and Timer1 stay on until SON or HATA resets them. Clearing glb_ProsesCanceled
        ' here keeps a cancel left over from an earlier run from stopping this one.
        DisableControls()
        Timer1.Enabled = True
        bProses = True
        ProgressBar1.Value = 0
        glb_ProsesCanceled = False

        txtState.Text = "SQL Server Bağlantısı kuruluyor..." & vbCrLf
        System.Windows.Forms.Application.DoEvents()

        ' A failed connection jumps to SON, so the user still sees "Güncelleme tamamlandı" after
        ' the failure message and the function returns True.
        If StartDBConn() = False Then
            txtState.Text = "SQL Servera bağlanılamadı!" & vbCrLf & txtState.Text
            GoTo SON
        End If

        glb_ProsesCanceled = False

        txtState.Text = "Cari Hesap Hareketleri indiriliyor..." & vbCrLf & txtState.Text
        System.Windows.Forms.Application.DoEvents()

        Create_CARI_HAREKETLER(True)

        ' The filter is added to both account queries. The @TemsilciKodu parameter is added once
        ' and serves both SELECTs, because they run on the same command.
        If glb_CariTemsilciKodu <> "" Then
            sFilter = " AND cari_temsilci_kodu = @TemsilciKodu"
        End If

        dbCmdLocal = New SqlClient.SqlCommand

        With dbCmdLocal
            .Connection = dbConn
            If sFilter <> "" Then
                .Parameters.Add(New SqlClient.SqlParameter("@TemsilciKodu", glb_CariTemsilciKodu))
            End If
            .CommandText = "SELECT     COUNT(cari_kod) AS ToplamKayit FROM CARI_HESAPLAR WITH (NOLOCK) WHERE 1=1 " & sFilter & ""
            RecUrunSvr = .ExecuteReader
            ' The count query sets the maximum, and the loop below raises glb_ProsesActiveRecord
            ' by one per account.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If RecUrunSvr.Read Then
                glb_ProsesMaxRecord = IfDBNull(RecUrunSvr.Item("ToplamKayit"), 0)
            End If
            RecUrunSvr.Close()

            ' All codes are buffered in arrCariKod, and this reader is closed, before the
            ' per-account queries run. A SqlConnection without MARS allows only one open reader,
            ' and dbCmdLocal is reused inside the loop.
            .CommandText = "SELECT cari_kod FROM CARI_HESAPLAR WITH (NOLOCK)  WHERE 1=1 " & sFilter & ""
            RecUrunSvr = .ExecuteReader
            Do While RecUrunSvr.Read
                arrCariKod.Add(RecUrunSvr.Item("cari_kod"))
            Loop
            RecUrunSvr.Close()

        End With


        dbCmd = New System.Data.SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE

        ' Cancellation is checked once per account, after DoEvents has let UI events run. Accounts
        ' copied before a cancel stay in the local table.
        For i = 0 To arrCariKod.Count - 1
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit For

            ' Clearing the parameters drops @TemsilciKodu and the previous account's @CariKod, so
            ' only the current code is bound.
            dbCmdLocal.Parameters.Clear()
            dbCmdLocal.Parameters.Add(New SqlClient.SqlParameter("@CariKod", arrCariKod(i)))

            ' N is concatenated into the SQL text as TOP N. Rows are sorted by date and then
            ' cha_RECno, both descending, so ties on the same date still keep a fixed order. Tutar
            ' is positive for cha_tip 0 and negated for cha_tip 1: cha_meblag 150 with cha_tip 1
            ' yields -150, and any other cha_tip yields NULL. Unlisted cha_evrak_tip values are
            ' labelled 'Bilinmiyor'.
            dbCmdLocal.CommandText = "SELECT     TOP " & CStr(glb_nIndCariHareketSayisi) & _
            " H.cha_tarihi AS Tarih, K.cari_kod AS CariKod, " & _
"              (CASE cha_evrak_tip WHEN 63 THEN (CASE cha_normal_Iade WHEN 0 THEN 'Satış Faturası' WHEN 1 THEN 'Satış iade Faturası' END)  " & _
"              WHEN 1 THEN 'Nakit Tahsilat' WHEN 4 THEN 'Çek Tahsilat' WHEN 3 THEN 'Senet Tahsilat' WHEN 29 THEN 'Açılış Fişi' WHEN 2 THEN 'Kasa Tahsilat Fişi' " & _
"               WHEN 0 THEN 'Alış Faturası(iade)' WHEN 32 THEN 'Alacak Dekontu' WHEN 65 THEN 'Kasa Tediye Fişi' WHEN 35 THEN 'Bnk.Giden Havale Fişi' WHEN " & _
"               31 THEN 'Borç Dekontu' WHEN 64 THEN 'Tediye Makbuzu' WHEN 34 THEN 'Bnk.Gelen Havale Fişi' ELSE 'Bilinmiyor' END) AS Islem,  " & _
"              (CASE cha_tip WHEN 0 THEN cha_meblag WHEN 1 THEN - 1 * cha_meblag END) AS Tutar, H.cha_aciklama AS Aciklama,  " & _
"              H.cha_evrakno_seri AS SeriNo, H.cha_evrakno_sira AS SiraNo, H.cha_satici_kodu AS SaticiKodu " & _
" FROM         CARI_HESAP_HAREKETLERI H LEFT OUTER JOIN " & _
"                    CARI_HESAPLAR K ON K.cari_kod = H.cha_kod " & _
" WHERE     (H.cha_cari_cins = 0) AND (K.cari_kod = @CariKod) " & _
" ORDER BY H.cha_tarihi DESC, H.cha_RECno DESC "

            RecUrunSvr = dbCmdLocal.ExecuteReader

            Do While RecUrunSvr.Read

                ' The SQL is built as literal text. Single quotes are removed from the text fields
                ' rather than escaped, so an apostrophe in a description is lost in the local
                ' copy. SiraNo goes in unquoted, and the date and amount are formatted by
                ' SQLDateTime and CommaToPoint.
                dbCmd.CommandText = "INSERT INTO CARI_HAREKETLER " & _
                        "(car_kod,car_tarih,car_islem,car_tutar,car_aciklama,car_serino,car_sirano,car_satici_kod) " & _
                        "VALUES ('" & _
                        Replace(RecUrunSvr("CariKod"), "'", "") & "'," & _
                        SQLDateTime(RecUrunSvr("Tarih")) & ",'" & _
                        Replace(RecUrunSvr("Islem"), "'", "") & "'," & _
                        CommaToPoint(RecUrunSvr("Tutar")) & ",'" & _
                        Replace(RecUrunSvr("Aciklama"), "'", "") & "','" & _
                        Replace(RecUrunSvr("SeriNo"), "'", "") & "'," & _
                        RecUrunSvr("SiraNo") & ",'" & _
                        Replace(RecUrunSvr("SaticiKodu"), "'", "") & "')"
                dbCmd.ExecuteNonQuery()

            Loop

            RecUrunSvr.Close()

            ' The subquery repeats the TOP N query with the same ordering. The summed rows are
            ' therefore exactly the movements that were not copied above, and together the two
            ' sets cover every movement of the account. Example: with N = 10 and 25 movements, 10
            ' become rows and the other 15 are summed into one figure.
            dbCmdLocal.CommandText = "SELECT           SUM((CASE cha_tip WHEN 0 THEN cha_meblag WHEN 1 THEN - 1 * cha_meblag END)) AS Tutar " & _
" FROM         CARI_HESAP_HAREKETLERI H LEFT OUTER JOIN " & _
"                    CARI_HESAPLAR K ON K.cari_kod = H.cha_kod " & _
"WHERE     (H.cha_cari_cins = 0) AND (K.cari_kod = @CariKod) AND  H.cha_RECno NOT IN" & _
"                        (SELECT     TOP " & glb_nIndCariHareketSayisi & " H.cha_RECno" & _
"                            FROM          CARI_HESAP_HAREKETLERI H LEFT OUTER JOIN" & _
"                                                CARI_HESAPLAR K ON K.cari_kod = H.cha_kod" & _
"                            WHERE      (H.cha_cari_cins = 0) AND (K.cari_kod = @CariKod)" & _
"                            ORDER BY H.cha_tarihi DESC, H.cha_RECno DESC)"

            RecUrunSvr = dbCmdLocal.ExecuteReader

            ' An aggregate with no GROUP BY always returns one row. When nothing is left to sum
            ' that row holds NULL, which IfDBNull turns into 0, so every processed account gets a
            ' DEVİR row, even one worth 0.
            Do While RecUrunSvr.Read

                ' The DEVİR row fills only the code, label and amount. The date, document numbers
                ' and seller code are left to the local table's defaults.
                dbCmd.CommandText = "INSERT INTO CARI_HAREKETLER " & _
                        "(car_kod,car_islem,car_tutar) " & _
                        "VALUES ('" & _
                        Replace(arrCariKod(i), "'", "") & "','DEVİR'," & _
                        CommaToPoint(IfDBNull(RecUrunSvr("Tutar"), 0)) & ")"
                dbCmd.ExecuteNonQuery()

            Loop

            RecUrunSvr.Close()


        Next

        dbCmd.Dispose()

        If glb_ProsesCanceled = True Then GoTo SON


' SON is reached by success, by cancel and by connection failure. It resets the same state that
' HATA resets.
SON:
        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0


        txtState.Text = "Güncelleme tamamlandı." & vbCrLf & txtState.Text
        Return True
        Exit Function

' Closes any open reader before StopDBConn, then restores the UI state. The IsClosed test keeps
' the second close from running on a reader that is already closed.
HATA:
        If Not IsNothing(RecUrun) Then
            RecUrun.Close()
        End If

        If Not IsNothing(RecUrunSvr) Then
            RecUrunSvr.Close()
        End If

        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0
        If Not IsNothing(RecUrunSvr) AndAlso Not RecUrunSvr.IsClosed Then
            RecUrunSvr.Close()
        End If
        MsgBox("(CariHareketIndir) Hata" & Err.Number & " - " & Err.Description)
    End Function

    ''' <summary>
    ''' The returned value is discarded, and all feedback reaches the user through txtState and
    ''' message boxes.
    ''' </summary>
    Private Sub cmdCariHesapHareketleriIndir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCariHesapHareketleriIndir.Click
        CariHareketIndir()
    End Sub

    Private Sub cmdStokDepoTanitimKartlariIndir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStokDepoTanitimKartlariIndir.Click
        StokDepoTanitimKartlariIndir()
    End Sub

    ''' <summary>
    ''' Replaces the local STOK_DEPO_DETAYLARI table with the full server copy. On an error, HATA
    ''' shows the message and then falls through into SON, so cleanup and the completion text run on
    ''' both paths and bResult stays False. A failed connection exits early and also returns False.
    ''' </summary>
    Private Function StokDepoTanitimKartlariIndir() As Boolean

        On Error GoTo HATA

        Dim clsSvrSDT As clsSTOK_DEPO_DETAYLARI
        Dim bResult As Boolean = False

        DisableControls()

        txtState.Text = "Lütfen bekleyiniz. Uzak sunucu bağlantısı yapılıyor..." & vbCrLf & txtState.Text
        System.Windows.Forms.Application.DoEvents()

        If StartDBConn() = False Then
            MsgBox("Uzak server a bağlanılamadı!", MsgBoxStyle.Information)
            EnableControls()
            Exit Function
        End If

        clsSvrSDT = New clsSTOK_DEPO_DETAYLARI(False)

        txtState.Text = "STOK_DEPO_DETAYLARI indiriliyor..." & vbCrLf & txtState.Text
        System.Windows.Forms.Application.DoEvents()

        ' The order is required: the table is dropped and recreated before the download, so
        ' nothing from an earlier run survives. The empty sFilter requests every row.
        With clsSvrSDT
            .DropTable()
            .CreateTable_Local()
            .sFilter = ""
            .Download_All_FromServer(False, False)
        End With

        bResult = True

        GoTo SON

HATA:
        MsgBox("Güncelleme sırasında hata oluştu!" & vbCrLf & _
            "Hata:" & Err.Number & "-" & Err.Description)

SON:

        txtState.Text = "Uzak sunucu bağlantısı kapatılıyor..." & vbCrLf & txtState.Text

        txtState.Text = "Güncelleme tamamlandı." & vbCrLf & txtState.Text

        System.Windows.Forms.Application.DoEvents()

        StopDBConn()

        EnableControls()

        Return bResult

    End Function

    ''' <summary>
    ''' Deletes local outgoing orders (sip_tip 0) with bTransfer -1 or -2. It does so only when no
    ''' invoices (cha_evrak_tip 63 or 0) and no stock documents (sth_evraktip 1 or 13) still have
    ''' bTransfer 0, counting only rows whose line number is 0.
    ''' </summary>
    Private Sub btnSipSevkSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSipSevkSil.Click
        On Error GoTo HATA


        Dim dbCmd As New SqlServerCe.SqlCeCommand
        Dim nRecCount As Integer

        dbCmd.Connection = dbConnCE

        'Siparişten sevk fişi kontrolleri
        'önce faturalar gönderilmemiş ise !!!
        dbCmd.CommandText = "SELECT COUNT(*) as nToplamKayit FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer = 0 "
        ' ExecuteScalar returns the COUNT(*) value of the single result row, and it is stored in
        ' an Integer.
        nRecCount = dbCmd.ExecuteScalar()
        If nRecCount > 0 Then
            MsgBox("Siparişten sevk fişlerini silebilmeniz için öncelikte FATURALARI göndermeniz gerekiyor!", MsgBoxStyle.Information)
            Exit Sub
        End If


        'sonra irsaliyeler gönderilmemiş ise !!!
        dbCmd.CommandText = "SELECT COUNT(*) as nToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0"
        nRecCount = dbCmd.ExecuteScalar()
        If nRecCount > 0 Then
            MsgBox("Siparişten sevk fişlerini silebilmeniz için öncelikte İRSALİYELERİ göndermeniz gerekiyor!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' BEDEN_HAREKETLERI is cleared first because its subquery finds the matching 'P' rows
        ' through sip_RECno in SIPARISLER. If the orders were deleted first, those rows could no
        ' longer be matched and would remain.
        dbCmd.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE (bTransfer = -1 OR bTransfer = -2) AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno IN (SELECT sip_RECno FROM SIPARISLER WHERE sip_tip=0 AND (bTransfer = -1 OR bTransfer = -2))"
        dbCmd.ExecuteNonQuery()

        dbCmd.CommandText = "DELETE FROM SIPARISLER WHERE sip_tip=0 AND (bTransfer = -1 OR bTransfer = -2)"
        dbCmd.ExecuteNonQuery()

        ' dbCmd is disposed only on the normal path. HATA shows the error without disposing it.
        dbCmd.Dispose()

        MsgBox("Sipariş sevk silme işlemi tamamlandı!", MsgBoxStyle.Information)

        Exit Sub

HATA:
        MsgBox("HATA(btnSipSevkSil_Click): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Mirrors btnSipSevkSil_Click for orders with sip_tip 1. It uses the same invoice and
    ''' stock-document checks and the same delete order, differing only in the messages.
    ''' </summary>
    Private Sub btnVerilenSiparisSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerilenSiparisSil.Click
        On Error GoTo HATA


        Dim dbCmd As New SqlServerCe.SqlCeCommand
        Dim nRecCount As Integer

        dbCmd.Connection = dbConnCE

        'önce faturalar gönderilmemiş ise !!!
        dbCmd.CommandText = "SELECT COUNT(*) as nToplamKayit FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer = 0 "
        nRecCount = dbCmd.ExecuteScalar()
        If nRecCount > 0 Then
            MsgBox("Mal kabul fişlerini silebilmeniz için öncelikte FATURALARI göndermeniz gerekiyor!", MsgBoxStyle.Information)
            Exit Sub
        End If


        'sonra irsaliyeler gönderilmemiş ise !!!
        dbCmd.CommandText = "SELECT COUNT(*) as nToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0"
        nRecCount = dbCmd.ExecuteScalar()
        If nRecCount > 0 Then
            MsgBox("Mal kabul verilen sipariş fişlerini silebilmeniz için öncelikte İRSALİYELERİ göndermeniz gerekiyor!", MsgBoxStyle.Information)
            Exit Sub
        End If

        dbCmd.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE (bTransfer = -1 OR bTransfer = -2) AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno IN (SELECT sip_RECno FROM SIPARISLER WHERE sip_tip=1 AND (bTransfer = -1 OR bTransfer = -2))"
        dbCmd.ExecuteNonQuery()

        dbCmd.CommandText = "DELETE FROM SIPARISLER WHERE sip_tip=1 AND (bTransfer = -1 OR bTransfer = -2)"
        dbCmd.ExecuteNonQuery()

        dbCmd.Dispose()

        MsgBox("Mal kabul verilen sipariş silme işlemi tamamlandı!", MsgBoxStyle.Information)

        Exit Sub

HATA:
        MsgBox("HATA(btnVerilenSiparisSil_Click): " & Err.Number & " " & Err.Description)

    End Sub

    ''' <summary>
    ''' Only stock documents with sth_evraktip 2, 15 or 12 block this deletion. The two DELETEs are
    ''' independent, because the 'B' rows in BEDEN_HAREKETLERI are selected by bTransfer alone and
    ''' not linked to DEPOLAR_ARASI_SIPARISLER, so their order does not matter.
    ''' </summary>
    Private Sub btnDepolarArasiSiparisSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDepolarArasiSiparisSil.Click
        On Error GoTo HATA


        Dim dbCmd As New SqlServerCe.SqlCeCommand
        Dim nRecCount As Integer

        dbCmd.Connection = dbConnCE

        dbCmd.CommandText = "SELECT COUNT(*) as nToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 12) AND bTransfer = 0 "
        nRecCount = dbCmd.ExecuteScalar()
        If nRecCount > 0 Then
            MsgBox("Depolar arası sipariş fişlerini silebilmeniz için öncelikte AMBAR FİŞLERİNİ göndermeniz gerekiyor!", MsgBoxStyle.Information)
            Exit Sub
        End If


        dbCmd.CommandText = "DELETE FROM DEPOLAR_ARASI_SIPARISLER WHERE bTransfer = -1 OR bTransfer = -2 "
        dbCmd.ExecuteNonQuery()

        dbCmd.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE (bTransfer = -1 OR bTransfer = -2 ) AND BdnHar_Tipi = 'B'"
        dbCmd.ExecuteNonQuery()

        dbCmd.Dispose()

        MsgBox("Depolar arası sipariş silme işlemi tamamlandı!", MsgBoxStyle.Information)


        Exit Sub

HATA:
        MsgBox("HATA(btnDepolarArasiSiparisSil_Click): " & Err.Number & " " & Err.Description)

    End Sub

    Private Sub btnSatisSartlariIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSatisSartlariIndir.Click
        SatisSartlariIndir()
    End Sub

    ''' <summary>
    ''' Wraps UpdateSatisSartlari with the same connection and UI handling as CariHareketIndir. A
    ''' False result from UpdateSatisSartlari is only written to txtState, and the function still
    ''' returns True through SON. Only a raised error reaches HATA and returns False.
    ''' </summary>
    Private Function SatisSartlariIndir() As Boolean
        On Error GoTo HATA

        Dim bResult As Boolean = False

        DisableControls()
        Timer1.Enabled = True
        bProses = True
        ProgressBar1.Value = 0
        glb_ProsesCanceled = False

        txtState.Text = "SQL Server Bağlantısı kuruluyor..." & vbCrLf
        System.Windows.Forms.Application.DoEvents()

        If StartDBConn() = False Then
            txtState.Text = "SQL Servera bağlanılamadı!" & vbCrLf & txtState.Text
            GoTo SON
        End If

        glb_ProsesCanceled = False

        txtState.Text = "Satış şartları indiriliyor..." & vbCrLf & txtState.Text
        System.Windows.Forms.Application.DoEvents()

        If UpdateSatisSartlari() = False Then
            txtState.Text = "Satış şartları indirilirken hata oluştu!" & vbCrLf & txtState.Text
        End If

        ' SON is the next statement anyway, so a cancel and a normal finish take the same path.
        If glb_ProsesCanceled = True Then GoTo SON


SON:
        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0
        txtState.Text = "Güncelleme tamamlandı." & vbCrLf & txtState.Text
        Return True
        Exit Function
HATA:

        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0

        MsgBox("(SatisSartlariIndir) Hata:" & Err.Number & "-" & Err.Description)

        Return bResult

    End Function

End Class
