' Lets the user choose which data sets to download from SQL Server into the local SQL CE database,
' remembers those choices, and runs the chosen downloads in a fixed order. On form load, the saved
' checkbox states are restored first. The compact checkbox is then set from the days since the
' last database service and the configured frequency. After that, permission settings disable and
' untick restricted steps. The main button runs each ticked step and, after any failure, asks
' whether to go on. Route download is refused while local visit rows are still marked
' untransferred, and it is wrapped in connection start/stop and control disable/enable.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Steps run in this order: cards, current balances, risk balances, account movements, stock
    ''' balances, exchange rates, root plan, order shipments, given orders, inter-warehouse orders,
    ''' route, stock-warehouse cards. If a step returns False, the user is asked whether to
    ''' continue. Answering anything but Yes leaves the sub at once, so later steps are skipped and
    ''' the completion line is never written.
    ''' </summary>
    Private Sub cmdSeciliOlanlariIndir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSeciliOlanlariIndir.Click
        Dim cmd As SqlCeCommand = New SqlCeCommand()
        Dim i As Integer, j As Integer, k As Integer

        If chkKartlar.Checked Then
            ' The full-download button at cmdTumKartBilgileriniIndir_Click calls the same routine
            ' with the flags reversed, (False, True).
            If Not DownloadFromServer(True, False) Then
                If MsgBox("Kart bilgileri indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkCariBakiyeler.Checked Then
            If Not CariBakiyeIndir() Then
                If MsgBox("Cari bakiyeler indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkCariRiskBakiyeleri.Checked Then
            If Not CariRiskBakiyeIndir() Then
                If MsgBox("Cari Risk bakiyeleri indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkCariHesapHareketleri.Checked Then
            ' Comparing with False behaves the same as the Not used by the other steps.
            If CariHareketIndir() = False Then
                If MsgBox("Cari Hareketler indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkStokBakiye.Checked Then
            If Not StokBakiyeIndir() Then
                If MsgBox("Stok bakiyeleri indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If


        If chkDovizKur.Checked Then
            If Not Guncelle_DovizKur() Then
                If MsgBox("Döviz kurları indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkRootIndir.Checked Then
            ' This root plan step uses root_indir and is separate from the route step below, which
            ' uses RouteIndir.
            If Not root_indir() Then
                If MsgBox("Root planı indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkSiparisSevk.Checked Then
            If Not SiparisSevkIndir() Then
                If MsgBox("Sipariş sevk indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkVerilenSiparis.Checked Then
            If Not VerilenSiparisIndir() Then
                If MsgBox("Mal Kabul Verilen Sipariş indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkDepolarArasiSiparis.Checked Then
            If Not DepolarArasiSiparisIndir() Then
                If MsgBox("Depolar arası sipariş indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If

        If chkRoute.Checked Then
            ' RouteIndir also returns False when unsent visit rows exist. In that case the user
            ' first sees its "send first" message and then this continue prompt.
            If Not RouteIndir() Then
                If MsgBox("Route indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If


        If chkStokDepoTanitimKartlari.Checked Then
            If Not StokDepoTanitimKartlariIndir() Then
                If MsgBox("Stok depo tanıtım kartları indirilemedi! Diğer adımlara devam etmek istiyor musunuz?", _
                vbYesNo, "Devam?") <> vbYes Then
                    Exit Sub
                End If
            End If
        End If


        ' Status lines are prepended, so the newest message stays at the top of txtState.
        txtState.Text = "Indirme işlemi tamamlandı." & vbCrLf & vbCrLf & txtState.Text
    End Sub

    ''' <summary>
    ''' Writes "1" or "0" for each checkbox and for optDegisenKartlar. Some keys differ from the
    ''' control names (chkRoute is stored as RouteIndir, chkDepolarArasiSiparis as DepArasiSiparis,
    ''' chkCariHesapHareketleri as CariHesapHar). Load_SeciliDurum must read exactly these keys.
    ''' </summary>
    Private Sub Save_SeciliDurum()
        If chkKartlar.Checked Then
            modDatabase.SaveSetting("frmGuncelle.Kartlar", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.Kartlar", "0")
        End If
        ' Load_SeciliDurum does not read this key back; it always sets the option to True.
        If optDegisenKartlar.Checked Then
            modDatabase.SaveSetting("frmGuncelle.optDegisenKartlar", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.optDegisenKartlar", "0")
        End If

        If chkCariBakiyeler.Checked Then
            modDatabase.SaveSetting("frmGuncelle.CariBakiyeler", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.CariBakiyeler", "0")
        End If

        If chkCariRiskBakiyeleri.Checked Then
            modDatabase.SaveSetting("frmGuncelle.CariRiskBakiyeleri", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.CariRiskBakiyeleri", "0")
        End If

        If chkStokBakiye.Checked Then
            modDatabase.SaveSetting("frmGuncelle.StokBakiye", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.StokBakiye", "0")
        End If

        If chkDovizKur.Checked Then
            modDatabase.SaveSetting("frmGuncelle.DovizKur", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.DovizKur", "0")
        End If

        If chkRootIndir.Checked Then
            modDatabase.SaveSetting("frmGuncelle.RootIndir", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.RootIndir", "0")
        End If

        If chkSiparisSevk.Checked Then
            modDatabase.SaveSetting("frmGuncelle.SiparisSevk", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.SiparisSevk", "0")
        End If

        If chkDepolarArasiSiparis.Checked Then
            modDatabase.SaveSetting("frmGuncelle.DepArasiSiparis", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.DepArasiSiparis", "0")
        End If

        If chkVerilenSiparis.Checked Then
            modDatabase.SaveSetting("frmGuncelle.VerilenSiparis", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.VerilenSiparis", "0")
        End If

        If chkRoute.Checked Then
            modDatabase.SaveSetting("frmGuncelle.RouteIndir", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.RouteIndir", "0")
        End If

        If chkCariHesapHareketleri.Checked Then
            modDatabase.SaveSetting("frmGuncelle.CariHesapHar", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.CariHesapHar", "0")
        End If

        If chkStokDepoTanitimKartlari.Checked Then
            modDatabase.SaveSetting("frmGuncelle.StokDepoTanitimKartlari", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.StokDepoTanitimKartlari", "0")
        End If

        If chkSatisSartlari.Checked Then
            modDatabase.SaveSetting("frmGuncelle.SatisSartlari", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.SatisSartlari", "0")
        End If

        ' This value is stored, but Load_SeciliDurum derives the compact checkbox from the last
        ' service date instead of reading it.
        If chkDBCompact.Checked Then
            modDatabase.SaveSetting("frmGuncelle.chkDBCompact", "1")
        Else
            modDatabase.SaveSetting("frmGuncelle.chkDBCompact", "0")
        End If
    End Sub

    ''' <summary>
    ''' Only the exact value "1" ticks a box. A missing setting returns the default "", so a first
    ''' run starts with every box unticked.
    ''' </summary>
    Private Sub Load_SeciliDurum()
        If GetSetting("frmGuncelle.Kartlar", "") = "1" Then
            Me.chkKartlar.Checked = True
        Else
            Me.chkKartlar.Checked = False
        End If
        ' Forced on at every load, whatever was saved.
        Me.optDegisenKartlar.Checked = True

        If GetSetting("frmGuncelle.CariBakiyeler", "") = "1" Then
            Me.chkCariBakiyeler.Checked = True
        Else
            Me.chkCariBakiyeler.Checked = False
        End If

        If GetSetting("frmGuncelle.CariRiskBakiyeleri", "") = "1" Then
            Me.chkCariRiskBakiyeleri.Checked = True
        Else
            Me.chkCariRiskBakiyeleri.Checked = False
        End If
        ' The same key is read again further down with the same result, so both reads agree.
        If GetSetting("frmGuncelle.CariHesapHar", "") = "1" Then
            Me.chkCariHesapHareketleri.Checked = True
        Else
            Me.chkCariHesapHareketleri.Checked = False
        End If


        If GetSetting("frmGuncelle.StokBakiye", "") = "1" Then
            Me.chkStokBakiye.Checked = True
        Else
            Me.chkStokBakiye.Checked = False
        End If

        If GetSetting("frmGuncelle.DovizKur", "") = "1" Then
            Me.chkDovizKur.Checked = True
        Else
            Me.chkDovizKur.Checked = False
        End If


        If GetSetting("frmGuncelle.RootIndir", "") = "1" Then
            Me.chkRootIndir.Checked = True
        Else
            Me.chkRootIndir.Checked = False
        End If

        If GetSetting("frmGuncelle.SiparisSevk", "") = "1" Then
            Me.chkSiparisSevk.Checked = True
        Else
            Me.chkSiparisSevk.Checked = False
        End If

        If GetSetting("frmGuncelle.DepArasiSiparis", "") = "1" Then
            Me.chkDepolarArasiSiparis.Checked = True
        Else
            Me.chkDepolarArasiSiparis.Checked = False
        End If

        If GetSetting("frmGuncelle.VerilenSiparis", "") = "1" Then
            Me.chkVerilenSiparis.Checked = True
        Else
            Me.chkVerilenSiparis.Checked = False
        End If

        If GetSetting("frmGuncelle.RouteIndir", "") = "1" Then
            Me.chkRoute.Checked = True
        Else
            Me.chkRoute.Checked = False
        End If

        If GetSetting("frmGuncelle.CariHesapHar", "") = "1" Then
            Me.chkCariHesapHareketleri.Checked = True
        Else
            Me.chkCariHesapHareketleri.Checked = False
        End If

        If GetSetting("frmGuncelle.StokDepoTanitimKartlari", "") = "1" Then
            Me.chkStokDepoTanitimKartlari.Checked = True
        Else
            Me.chkStokDepoTanitimKartlari.Checked = False
        End If



        If GetSetting("frmGuncelle.SatisSartlari", "") = "1" Then
            Me.chkSatisSartlari.Checked = True
        Else
            Me.chkSatisSartlari.Checked = False
        End If


        ' From here on, a failing statement is skipped rather than raised. For example, if the
        ' stored date cannot be converted, the assignment is skipped and the global keeps its
        ' previous value.
        Dim bNeedToCompact As Boolean = False
        On Error Resume Next
        ' With no stored date, the 1900 default makes the day count very large, so every frequency
        ' option ticks compact.
        glb_dtLastProseedDBServisDate = modDatabase.GetSetting("glb_dtLastProseedDBServisDate", _
            DateSerial(1900, 1, 1))

        ' Son yapılışa göre compact yapılmalı mı ?
        Dim iSonYapilmasiUzerindenGecenGun As Integer = DateDiff(DateInterval.Day, glb_dtLastProseedDBServisDate, Date.Today)
        ' Worked example: the last service was 10 days ago. With the 15-day option, 10 < 15 leaves
        ' compact unticked. With the weekly option, 10 >= 7 ticks it. Any other frequency value,
        ' including empty, falls to the final Else and ticks it.
        If glb_sDBServisIslemiYapilmaSikligi = "rbDBServis15GundeBirYapilsin" Then
            If iSonYapilmasiUzerindenGecenGun >= 15 Then
                bNeedToCompact = True
            End If
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisAydaBirYapilsin" Then
            If iSonYapilmasiUzerindenGecenGun >= 30 Then
                bNeedToCompact = True
            End If
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisGundeBirYapilsin" Then
            If iSonYapilmasiUzerindenGecenGun >= 1 Then
                bNeedToCompact = True
            End If
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHaftadaBirYapilsin" Then
            If iSonYapilmasiUzerindenGecenGun >= 7 Then
                bNeedToCompact = True
            End If
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHerGuncellemedeYapilsin" Then
            bNeedToCompact = True
        Else ' Hiçbiri seçili değilse, tümü seçildiğinde yap.
            bNeedToCompact = True
        End If

        ' This only presets the checkbox; the user can still change it before running.
        If bNeedToCompact Then
            Me.chkDBCompact.Checked = True
        Else
            Me.chkDBCompact.Checked = False
        End If

    End Sub

    Private Sub frmGuncelle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_SeciliDurum()
        ' The saved choices may tick a restricted step, so the limits are applied again after them.
        ApplyYetkiKisit()
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        ' The panel moves up 15 pixels per scroll unit. For example, a value of 4 gives Top = -60,
        ' and a value of 0 restores it to the top.
        Me.Panel2.Top = (-1) * Me.VScrollBar1.Value * 15
    End Sub

    ''' <summary>
    ''' The Boolean result is ignored here. Only a raised error reaches the handler, which shows its
    ''' number and description.
    ''' </summary>
    Private Sub cmdDepolarArasiSiparisIndir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDepolarArasiSiparisIndir.Click
        On Error GoTo hata
        DepolarArasiSiparisIndir()
        Exit Sub
hata:
        MsgBox("HATA(cmdDepolarArasiSiparisIndir_Click): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern as the inter-warehouse button: a direct single-step download whose result is
    ''' not checked.
    ''' </summary>
    Private Sub cmdVerilenSiparisIndir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVerilenSiparisIndir.Click
        On Error GoTo hata
        VerilenSiparisIndir()
        Exit Sub
hata:
        MsgBox("HATA(cmdVerilenSiparisIndir_Click): " & Err.Number & " " & Err.Description)

    End Sub
    ''' <summary>
    ''' A step is restricted only when its setting is exactly "0". A missing setting reads as "" and
    ''' leaves the step available. Each restriction unticks and disables the checkbox and also
    ''' disables that step's single-step button, so neither the batch run nor the direct button can
    ''' start it. Cards, route, stock-warehouse cards and sales conditions have no restriction here.
    ''' </summary>
    Private Sub ApplyYetkiKisit()
        ' Cari bakiye
        If GetSetting("kisit_GuncellemeCariBakiye", "") = "0" Then
            Me.chkCariBakiyeler.Enabled = False
            Me.chkCariBakiyeler.Checked = False
            Me.cmdCariBakiyeleriIndir.Enabled = False
        End If
        ' Cari Risk bakiye
        If GetSetting("kisit_GuncellemeCariRiskBakiye", "") = "0" Then
            Me.chkCariRiskBakiyeleri.Enabled = False
            Me.chkCariRiskBakiyeleri.Checked = False
            Me.cmdCariRiskBakiyeIndir.Enabled = False
        End If
        ' Stok bakiye
        If GetSetting("kisit_GuncellemeStokBakiye", "") = "0" Then
            Me.chkStokBakiye.Enabled = False
            Me.chkStokBakiye.Checked = False
            Me.cmdStokBakiyeleriIndir.Enabled = False
        End If
        ' Döviz kuru
        If GetSetting("kisit_GuncellemeDovizKuru", "") = "0" Then
            Me.chkDovizKur.Enabled = False
            Me.chkDovizKur.Checked = False
            Me.cmdDovizKuru.Enabled = False
        End If
        ' Root indir
        If GetSetting("kisit_GuncellemeRoot", "") = "0" Then
            Me.chkRootIndir.Enabled = False
            Me.chkRootIndir.Checked = False
            Me.cmdRootIndir.Enabled = False
        End If
        'Sipariş sevk irsaliyeleri
        If GetSetting("kisit_GuncellemeSipSevk", "") = "0" Then
            Me.chkSiparisSevk.Enabled = False
            Me.chkSiparisSevk.Checked = False
            Me.cmdSipSevkIndir.Enabled = False
        End If
        ' Mal kabule verilen sipariş
        If GetSetting("kisit_GuncellemeSipMalKabul", "") = "0" Then
            Me.chkVerilenSiparis.Enabled = False
            Me.chkVerilenSiparis.Checked = False
            Me.cmdVerilenSiparisIndir.Enabled = False
        End If
        'Depolar arası sipariş
        If GetSetting("kisit_GuncellemeSipDepo", "") = "0" Then
            Me.chkDepolarArasiSiparis.Enabled = False
            Me.chkDepolarArasiSiparis.Checked = False
            Me.cmdDepolarArasiSiparisIndir.Enabled = False
        End If
        ' Cari Hesap hareketleri
        If GetSetting("kisit_GuncellemeCariHesapHar", "") = "0" Then
            Me.chkCariHesapHareketleri.Enabled = False
            Me.chkCariHesapHareketleri.Checked = False
            Me.cmdCariHesapHareketleriIndir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Controls are disabled and re-enabled here only when the button itself was enabled. If the
    ''' handler runs while the button is already disabled, the enable state is left to whatever
    ''' disabled it. Both the normal path and the error handler follow this flag.
    ''' </summary>
    Private Sub cmdDBCompact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDBCompact.Click
        On Error GoTo HATA
        Dim bAleadyDisabled As Boolean = False
        If Me.cmdDBCompact.Enabled Then
            DisableControls()
            bAleadyDisabled = True
        End If
        Me.txtState.Text = "Database optimize ediliyor" & vbCrLf & Me.txtState.Text
        ' Lets the status text repaint before the compact call blocks the UI thread.
        Application.DoEvents()

        ' The file name is appended directly to sProgramPath, so that path must already end with a
        ' separator.
        If Not CompactDatabase(sProgramPath & "db_yedek.sdf", False) Then
            Me.txtState.Text = "Database optimize edilemedi." & vbCrLf & Me.txtState.Text
        Else
            ' Saving today as the service date resets the day count Load_SeciliDurum uses, so the
            ' next load may leave compact unticked, depending on the frequency.
            modDatabase.SaveSetting("glb_dtLastProseedDBServisDate", Date.Today)
            Me.txtState.Text = "Database başarı ile optimize edildi" & vbCrLf & Me.txtState.Text
        End If

        Application.DoEvents()

        If bAleadyDisabled Then
            EnableControls()
        End If
        Exit Sub
HATA:
        If bAleadyDisabled Then
            EnableControls()
        End If
        MsgBox("(cmdDBCompact) Hata:" & Err.Number & "-" & Err.Description)


    End Sub

    ''' <summary>
    ''' Any answer other than Yes does nothing.
    ''' </summary>
    Private Sub cmdTumKartBilgileriniIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTumKartBilgileriniIndir.Click
        Dim mesaj As MsgBoxResult = MsgBoxResult.Cancel
        mesaj = MsgBox("Tüm veriler indirilsinmi?", MsgBoxStyle.YesNo)
        If mesaj = MsgBoxResult.Yes Then
            DownloadFromServer(False, True)
        End If
    End Sub

    ''' <summary>
    ''' The Boolean result is discarded. Messages shown inside RouteIndir are the only feedback.
    ''' </summary>
    Private Sub cmdRouteIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRouteIndir.Click
        RouteIndir()
    End Sub


    ''' <summary>
    ''' Returns True only when no ZIYARET_HAREKETLERI row has bTransfer = 0. On any error it shows
    ''' the message and returns False, so RouteIndir treats a failed check the same as pending data.
    ''' </summary>
    Private Function IsRouteAreTransferred() As Boolean
        On Error GoTo HATA
        Dim bReturn As Boolean = False
        Dim cmd As SqlCeCommand
        Dim iCount As Long
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM ZIYARET_HAREKETLERI WHERE bTransfer = 0"
        ' The COUNT(*) scalar is converted implicitly into the Long before comparison.
        iCount = cmd.ExecuteScalar
        cmd.Dispose()
        If iCount <= 0 Then
            IsRouteAreTransferred = True
        Else
            IsRouteAreTransferred = bReturn
        End If

        Exit Function
HATA:
        MsgBox("HATA(IsRouteAreTransferred):" & Err.Number & " " & Err.Description)
        IsRouteAreTransferred = bReturn
    End Function
    ''' <summary>
    ''' Order: disable controls, check for pending rows, start timer and progress, connect, build
    ''' the filter, download, mark every local row transferred, then clean up. Returns True only
    ''' when both the download and the update complete. Any early exit or error returns False.
    ''' </summary>
    Private Function RouteIndir() As Boolean
        On Error GoTo HATA
        Dim bReturn = False
        DisableControls()


        Dim oZiyaretHareketleri As clsZIYARET_HAREKETLERI
        ' The object is created before the pending check. It is only used if that check passes.
        oZiyaretHareketleri = New clsZIYARET_HAREKETLERI(False)

        If Not IsRouteAreTransferred() Then
            MsgBox("Günderilmemiş Route bilgileri var. Önce gönderim yapmalısınız!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
            EnableControls()
            ' Only controls need restoring here, because the timer, bProses and the connection
            ' have not been touched yet. The function returns its default False.
            Exit Function
        End If

        Me.Timer1.Enabled = True
        bProses = True
        Me.ProgressBar1.Value = 0

        glb_ProsesCanceled = False

        Me.txtState.Text = "SQL Server Bağlantısı kuruluyor..." & vbCrLf
        Application.DoEvents()

        If Not StartDBConn() Then
            Me.txtState.Text = "SQL Servera bağlanılamadı!" & vbCrLf & txtState.Text
            ' Jumps to the shared cleanup with bReturn still False, so no success line is written.
            GoTo CikisYap_WithoutDBStop
        End If

        glb_ProsesCanceled = False

        Dim sPersonelKodu As String
        Me.txtState.Text = "Route indiriliyor..." & vbCrLf & txtState.Text
        Application.DoEvents()
        sPersonelKodu = ""
        If glb_CariSevkiyatTemsilciKodu <> "" Then
            ' Single quotes are doubled for the SQL literal. For example, a code AB'1 becomes
            ' 'AB''1'.
            sPersonelKodu = " AND zyrt_PersonelKodu='" & Replace(glb_CariSevkiyatTemsilciKodu, "'", "''") & "' "
        End If
        ' Every clause starts with " AND ". Style 102 turns GETDATE() into a yyyy.mm.dd string, so
        ' only visits not yet completed whose start is on or before today's date and whose end is
        ' on or after it are selected, with the time of day dropped.
        sPersonelKodu = sPersonelKodu & " AND zyrt_tamamlandi_fl = 0 AND (zyrt_bas_zamani <= CONVERT(VARCHAR(10), GETDATE(), 102)) AND (zyrt_bit_zamani >= CONVERT(VARCHAR(10), GETDATE(), 102)) "
        oZiyaretHareketleri.sFilter = sPersonelKodu
        ' Uses the connection opened by StartDBConn above. That is why StopDBConn runs on every
        ' path after it.
        oZiyaretHareketleri.Download_All_FromServer(False, False)

        Dim cmd As SqlCeCommand
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        ' Every local row, including those just downloaded, is set to -1. IsRouteAreTransferred
        ' counts only rows with 0, so these rows will not block the next download.
        cmd.CommandText = "UPDATE ZIYARET_HAREKETLERI SET bTransfer = -1"
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        bReturn = True

' The normal path and the failed-connection path meet here. The connection is stopped, controls,
' timer and progress are reset, and the cancel flag is cleared. The success line is prepended only
' when bReturn is True.
CikisYap_WithoutDBStop:
        StopDBConn()
        EnableControls()
        bProses = False
        Me.Timer1.Enabled = False
        glb_ProsesCanceled = False
        Me.ProgressBar1.Value = 0
        If bReturn Then Me.txtState.Text = "Routlar indirildi." & vbCrLf & txtState.Text
        Return bReturn
' The error path repeats the same cleanup. bReturn is set to True only after the final update, so
' any error before that returns False.
HATA:
        StopDBConn()
        EnableControls()
        bProses = False
        Me.Timer1.Enabled = False
        glb_ProsesCanceled = False
        Me.ProgressBar1.Value = 0
        MsgBox("(RouteIndir) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

End Class
