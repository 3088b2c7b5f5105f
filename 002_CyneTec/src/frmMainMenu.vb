' The main menu form fills the primary screen's working area, shows version and demo labels, and
' opens the child forms behind its shortcut and page buttons. Each child form is created, shown
' modally and disposed inside one handler, so none outlives the click that opened it. Shortcut
' buttons all lead to NewFiche. NewFiche can first look for unsent slips in the local SQL Server
' CE tables and offer to send them. It then opens the slip form picked by the numeric range of the
' document type and, with serial entry on, repeats. Stored settings and globals decide which
' buttons are enabled or do anything.
Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO

Partial Public Class frmMainMenu

    Private bActivated As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        ' The label's visibility follows only whether the setting is non-empty, not its value.
        ' btnProgramHakkinda_pClick repeats this same check after its dialog closes.
        If GetSetting("DownServerTumKart", "") <> "" Then
            Me.lblDownServerTumKart.Visible = True
        Else
            Me.lblDownServerTumKart.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Button permissions are set before ShowDialog, so they are fixed for the whole time the menu
    ''' is shown. ShowDialog blocks until the form closes, including through btnIsSonu.
    ''' </summary>
    Public Sub FormShow()
        SetYetkiKisitCariIslemler()
        Me.ShowDialog()

    End Sub
    ''' <summary>
    ''' Each button is enabled exactly when clsResource.YetkiAnaEvrakVarMi returns True for GLB_URUN
    ''' and that main document type. The pClick handlers still apply their own setting checks when
    ''' clicked.
    ''' </summary>
    Private Sub SetYetkiKisitCariIslemler()
        btnAmbarFisleri.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.AmbarFisi)
        btnMasraf.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.HizmetMasraf)
        btnSayim.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.Sayim)
    End Sub

    Private Sub frmMainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The label joins two values with fixed prefixes. For example, program version A and
        ' database version B give "P.Ver:A/DB Ver:B".
        Me.lblVersion.Text = "P.Ver:" & modMain.sProgVersiyon & "/DB Ver:" & modDefinitions.glb_Versiyon

        ShowDemoLabel()
    End Sub

    ''' <summary>
    ''' This also fires for Me.Close in btnIsSonu_pClick. Answering No sets Cancel so the menu stays
    ''' open, while Yes lets it close and FormShow return.
    ''' </summary>
    Private Sub frmMainMenu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If MsgBox("Programdan çıkmak istiyor musunuz?", MsgBoxStyle.YesNo, "Çıkış?") = MsgBoxResult.Yes Then
        Else
            e.Cancel = True
        End If


    End Sub


    Public Sub RefreshFirmaDonem()
    End Sub
    ''' <summary>
    ''' Each shortcut handler passes its own global EvrakTuruShotrcutN. Which document type a button
    ''' opens is therefore decided by those globals, not by this form.
    ''' </summary>
    Private Sub cmdShortcut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut1.Click

        Call NewFiche(EvrakTuruShotrcut1)

    End Sub
    ''' <summary>
    ''' Three stages run in order: an optional check for unsent slips, copying the order selection
    ''' for sale and purchase types, and opening the slip form from L0. Only the last stage repeats,
    ''' because the jump back lands on L0.
    ''' </summary>
    Private Function NewFiche(ByVal EvrakTuru As typEvrakTuru)
        Dim bGonderilmemisFisVar As Boolean
        Dim bAgain As Boolean

        '***/ Gönderilmemiş fiş var mı kontrol ediliyor /*****
        bAgain = False
        ' The unsent-slip check runs only when the global equals exactly 1. Any other value goes
        ' straight to slip entry.
        If glb_bGonderilmemisFisVarsaUyar = 1 Then
            ' One command is reused for every query, with only CommandText replaced. It runs on
            ' the shared dbConnCE, which must already be open because this code never opens or
            ' closes it.
            Dim cmd As New SqlCeCommand

            bGonderilmemisFisVar = False
            cmd.Connection = dbConnCE
            'CARI_HESAP_HAREKETLERI
            cmd.CommandText = "SELECT COUNT(cha_RECno) as x FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer = 0 "
            ' ExecuteScalar returns an Object that is compared to 0 through late binding. The
            ' nested Else chain stops at the first table with a non-zero count, so later tables
            ' are not queried once one hit is found.
            If cmd.ExecuteScalar > 0 Then
                bGonderilmemisFisVar = True
            Else
                'STOK_HAREKETLERI
                cmd.CommandText = "SELECT COUNT(sth_RECno) as ToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0 "
                If cmd.ExecuteScalar > 0 Then
                    bGonderilmemisFisVar = True
                Else
                    'SIPARISLER
                    cmd.CommandText = "SELECT COUNT(sip_RECno) as x FROM SIPARISLER WHERE sip_satirno = 0 AND (sip_fileid= 21) AND bTransfer = 0 "
                    If cmd.ExecuteScalar > 0 Then
                        bGonderilmemisFisVar = True
                    Else
                        'PROFORMA_SIPARISLER
                        cmd.CommandText = "SELECT COUNT(pro_RECno) as x FROM PROFORMA_SIPARISLER WHERE pro_satirno = 0 AND (pro_fileid= 22) AND bTransfer = 0 "
                        If cmd.ExecuteScalar > 0 Then
                            bGonderilmemisFisVar = True
                        Else
                            'STOK_HAREKETLERI
                            cmd.CommandText = "SELECT COUNT(sth_RECno) as x FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 12) AND bTransfer = 0 "
                            If cmd.ExecuteScalar > 0 Then
                                bGonderilmemisFisVar = True
                            Else
                                'DEPOLAR_ARASI_SIPARISLER
                                cmd.CommandText = "SELECT COUNT(ssip_RECno) as x FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_satirno = 0 AND bTransfer = 0 "
                                If cmd.ExecuteScalar > 0 Then
                                    bGonderilmemisFisVar = True
                                Else
                                    'SAYIM_SONUCLARI
                                    cmd.CommandText = "SELECT COUNT(sym_RECno) as x FROM SAYIM_SONUCLARI WHERE sym_satirno = 0 AND bTransfer = 0"
                                    If cmd.ExecuteScalar > 0 Then
                                        bGonderilmemisFisVar = True
                                    Else
                                        'CARI_HESAP_HAREKETLERI
                                        cmd.CommandText = "SELECT COUNT(cha_RECno) as x FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=1) AND bTransfer = 0"
                                        If cmd.ExecuteScalar > 0 Then
                                            bGonderilmemisFisVar = True
                                        Else
                                            '***(HAREKET TİPİ -TAHSİLAT=37 & ÖDEME=38)*********
                                            cmd.CommandText = "SELECT COUNT(cha_RECno) as x FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND cha_evrak_tip = 37 AND bTransfer = 0"
                                            If cmd.ExecuteScalar > 0 Then
                                                bGonderilmemisFisVar = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The prompt appears once, however many tables hold unsent slips. Yes calls
            ' frmAraclar.SendToServerAll without showing that form. No continues to slip entry,
            ' and so does Yes once sending returns.
            If bGonderilmemisFisVar Then
                    If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        With New frmAraclar
                            .SendToServerAll()
                            .Dispose()
                        End With
                    End If

                End If
                ' Only the command is disposed; the shared connection stays open for the rest of
                ' the program.
                cmd.Dispose()
        End If

        ' For the twelve listed invoice and waybill types, glb_SiparisSecimiValue is loaded from
        ' glb_SiparisSecimi before the form opens. Every other type leaves it at whatever value it
        ' already held.
        If EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis _
                Or EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis _
                Or EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis _
                Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis _
                Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis _
                Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis _
                Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis _
                Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis _
                Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis _
                Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis _
                Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis _
                Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Then
            glb_SiparisSecimiValue = glb_SiparisSecimi
        End If
L0:
        ' Stays True, which ends serial entry, unless a slip dialog below returns Ok.
        bAgain = True
        ' And binds tighter than Or, so this reads as (101 to 499) or the depot-transfer order
        ' type. All bounds here and below are exclusive: 100, 500, 600, 700, 800, 900 and 1000
        ' match no range, and neither does 600 to 700.
        If EvrakTuru > 100 And EvrakTuru < 500 _
            Or EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then   '*** TOPLU İADE İRSALİYESİ İSE
            ' The bulk return form is not checked for a result, so bAgain stays True and serial
            ' entry ends after it.
            If EvrakTuru = typEvrakTuru.Irsaliye_TopluIadeCikis Then
                With New frmTopluIadeIrsaliyesi
                    .FormNew()
                    .Dispose()

                End With
            Else
                With New frmFis
                    .FormNew(EvrakTuru)
                    ' Only an Ok result clears bAgain. Any other result, such as a cancel, ends
                    ' serial entry.
                    If .Result = MsgBoxResult.Ok Then
                        bAgain = False
                        ' When the global is 1, customer, lot and barcode data are sent first,
                        ' then the slip's own kind. The kind is chosen by GetAnaEvrakTuru, and
                        ' each sender is called through its form class name. A main type matching
                        ' none of the five branches sends only the three common sets.
                        If modDefinitions.glb_SonFisiHemenGonder = 1 Then
                            SendCariToServer()
                            SendPartiLotToServer()
                            SendNewBarcodesToServer()

                            If GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Fatura Then
                                frmFaturalar.SendFaturaToServer()
                            ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Irsaliye Then
                                frmIrsaliyeler.SendIrsaliyeToServer()
                            ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Siparis Then
                                frmSiparisler.SendSiparisToServer()
                                frmSiparisler.SendProformaToServer()
                            ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.AmbarFisi Then
                                frmAmbarFisleri.SendAmbarFisiToServer()
                            ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi Then
                                frmAmbarFisleri.SendDepolarArasiSiparisFisiToServer()

                            End If
                        End If
                    Else
                        bAgain = True
                    End If
                    .Dispose()
                End With

            End If
        ElseIf EvrakTuru > 500 And EvrakTuru < 600 Then
        ElseIf EvrakTuru > 700 And EvrakTuru < 800 Then
            ' Types 701 to 799 open frmFis in counting mode through FormNew_Sayim rather than
            ' FormNew. Types 501 to 599 fall into the empty branch above and open nothing.
            With New frmFis
                .FormNew_Sayim()
                If .Result = MsgBoxResult.Ok Then
                    bAgain = False
                Else
                    bAgain = True
                End If
                .Dispose()

            End With
        ElseIf EvrakTuru > 800 And EvrakTuru < 900 Then

            ' Types 801 to 899 open the expense slip form. Types 901 to 999 below open the
            ' collection receipt form, and both use the same Ok rule for bAgain.
            With New frmMasrafFis
                .FormNew()
                If .Result = MsgBoxResult.Ok Then
                    bAgain = False
                Else
                    bAgain = True
                End If
                .Dispose()

            End With
        ElseIf EvrakTuru > 900 And EvrakTuru < 1000 Then
            With New frmTahsilatMakbuzu
                .FormNew()
                If .Result = MsgBoxResult.Ok Then
                    bAgain = False
                Else
                    bAgain = True
                End If
                .Dispose()

            End With
        ElseIf EvrakTuru = typEvrakTuru.EtiketBasimi Then
            ' EtiketBasimi is reached only if its value lies outside every range tested above,
            ' because the earlier ElseIf branches are checked first.
            With New frmEtiketPrint
                .FormNew()
                If .Result = MsgBoxResult.Ok Then
                    bAgain = False
                Else
                    bAgain = True
                End If
                .Dispose()

            End With

        End If
L1:
        ' With serial entry switched on, a new slip of the same type opens again at L0 after each
        ' pass that leaves bAgain False. bAgain is False only when a slip dialog returned Ok; the
        ' bulk return waybill, 5xx types and types that open no form leave it True.
        If modDefinitions.glb_bSeriFisGirisiYapilabilsin = 1 And Not bAgain Then
            ' Jumping to L0 skips the unsent-slip check and the order-selection copy. Those run
            ' once per NewFiche call, not once per repeated slip.
            GoTo L0
        End If

    End Function

    Private Sub cmdShortcut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut2.Click

        Call NewFiche(EvrakTuruShotrcut2)


    End Sub

    Private Sub cmdShortcut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut3.Click

        Call NewFiche(EvrakTuruShotrcut3)


    End Sub

    Private Sub cmdShortcut4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut4.Click

        Call NewFiche(EvrakTuruShotrcut4)

    End Sub

    Private Sub cmdShortcut5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut5.Click

        Call NewFiche(EvrakTuruShotrcut5)

    End Sub

    Private Sub cmdShortcut6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut6.Click

        Call NewFiche(EvrakTuruShotrcut6)

    End Sub

    Private Sub cmdShortcut7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut7.Click

        Call NewFiche(EvrakTuruShotrcut7)

    End Sub

    Private Sub cmdShortcut8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut8.Click

        Call NewFiche(EvrakTuruShotrcut8)

    End Sub

    Private Sub cmdShortcut9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut9.Click

        Call NewFiche(EvrakTuruShotrcut9)

    End Sub

    Private Sub Button1_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New frmPrintDesigners
        frm.FormShow(typAnaEvrakTuru.Fatura)
    End Sub

    Private Sub Button1_Click_4(ByVal sender As System.Object, ByVal e As System.EventArgs)
        modMikro.GetAlternatifDovizNo()

    End Sub

    ''' <summary>
    ''' Both demo labels are shown or hidden together. With glb_Demo on and glb_RunCount 3, lblDemo
    ''' reads "DEMO/3". This runs on Load and again after the register dialog.
    ''' </summary>
    Public Function ShowDemoLabel()
        If glb_Demo Then
            lblDemo.Visible = True
            lblDemo2.Visible = True
            lblDemo.Text = "DEMO/" & glb_RunCount
        Else
            lblDemo.Visible = False
            lblDemo2.Visible = False
        End If

    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer switches itself off on its first tick, which ends the wait loops in
        ' btnBaglantiyiTestEt_pClick. Each wait therefore lasts one timer Interval.
        Timer1.Enabled = False
    End Sub

    Private Sub btnCariIslemler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With New frmCariIslemler
            .FormShow()
            .Dispose()
        End With
        GC.Collect()

    End Sub

    Private Sub btnSayim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If GetSetting("kisit_SayimGiris", "") = "0" Then
        Else
            With New frmSayimlar
                .FormShow()
                .Dispose()
            End With
        End If

    End Sub

    Private Sub btnMasraf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo L0
        If GetSetting("kisit_MasrafFisiGiris", "") = "0" Then Exit Sub
        With New frmMasraf
            .FormShow()
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnSayfa1_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSayfa1.pClick
        ' Each page button brings its panel to the front and disables itself. The other page
        ' button is enabled, so only the button for the hidden page can be pressed.
        Me.Panel3.BringToFront()
        Me.btnSayfa1.Enabled = False
        Me.btnSayfa2.Enabled = True
    End Sub

    Private Sub btnSayfa2_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSayfa2.pClick
        Me.Panel2.BringToFront()
        Me.btnSayfa1.Enabled = True
        Me.btnSayfa2.Enabled = False
    End Sub

    Private Sub btnCariIslemler_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCariIslemler.pClick
        With New frmCariIslemler
            .FormShow()
            .Dispose()
        End With
        ' The child form is disposed first, then a full garbage collection is forced before
        ' returning to the menu.
        GC.Collect()

    End Sub

    Private Sub btnSayim_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSayim.pClick
        ' Only the exact string "0" blocks the count list. A missing setting returns "" and opens
        ' it.
        If GetSetting("kisit_SayimGiris", "") = "0" Then Exit Sub
        With New frmSayimlar
            .FormShow()
            .Dispose()
        End With

    End Sub

    Private Sub btnMasraf_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasraf.pClick
        ' Any runtime error in this handler jumps to L0, which reports Err.Number and
        ' Err.Description in a message box instead of letting it propagate.
        On Error GoTo L0
        If GetSetting("kisit_MasrafFisiGiris", "") = "0" Then Exit Sub
        With New frmMasraf
            .FormShow()
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' The handler covers the whole form with lblWait and waits one timer tick. It then tries
    ''' StartDBConn, shows the outcome, closes the connection and keeps the message up for two more
    ''' ticks before hiding it.
    ''' </summary>
    Private Sub btnBaglantiyiTestEt_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBaglantiyiTestEt.pClick
        On Error GoTo L0
        With Me.lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Text = vbCrLf & vbCrLf & vbCrLf & "Ana bilgisayara bağlanılıyor ..."
            .Visible = True
            .BringToFront()
        End With
        ' DoEvents lets the overlay paint before the busy wait and the connection attempt.
        Application.DoEvents()
        Timer1.Enabled = True
        ' The loop keeps pumping messages so Timer1's Tick can run and clear Enabled. Without
        ' DoEvents the tick could never fire and the loop would not end.
        Do While Timer1.Enabled
            Application.DoEvents()
        Loop

        If modMain.StartDBConn = False Then
            Me.lblWait.Text = vbCrLf & vbCrLf & vbCrLf & "Bağlantı başarısız!!!"
        Else
            Me.lblWait.Text = vbCrLf & vbCrLf & vbCrLf & "Bağlantı başarılı :-)"
        End If
        ' StopDBConn runs whether or not the connection succeeded. The L0 error path also calls it
        ' and hides the overlay.
        modMain.StopDBConn()
        Timer1.Enabled = True
        Do While Timer1.Enabled
            Application.DoEvents()
        Loop
        ' Two waits in a row keep the result text visible for two timer intervals.
        Timer1.Enabled = True
        Do While Timer1.Enabled
            Application.DoEvents()
        Loop
        Me.lblWait.Visible = False
        Exit Sub
L0:
        modMain.StopDBConn()
        Me.lblWait.Visible = False
    End Sub

    Private Sub btnGuncelle_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuncelle.pClick
        On Error GoTo L0
        ' A False result from DemoCounter(False, True) stops the update form from opening.
        ' btnProgramHakkinda_pClick makes the same call but ignores the result.
        If DemoCounter(False, True) = False Then
            Exit Sub
        End If
        With New frmGuncelle
            .FormShow(False)
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnProgramHakkinda_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgramHakkinda.pClick
        With New frmRegister
            .FormShow()
            .Dispose()
        End With
        ' After the register dialog closes, the demo labels and the DownServerTumKart label are
        ' rebuilt from the current globals and settings.
        DemoCounter(False, True)
        ShowDemoLabel()
        If GetSetting("DownServerTumKart", "") <> "" Then
            Me.lblDownServerTumKart.Visible = True
        Else
            Me.lblDownServerTumKart.Visible = False
        End If
    End Sub

    Private Sub btnIsSonu_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIsSonu.pClick
        Me.Close()

    End Sub

    Private Sub btnAraclar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAraclar.pClick
        Dim frm As New frmAraclar()
        frm.FormShow()
        frm.Dispose()

    End Sub

    Private Sub btnAmbarFisleri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmbarFisleri.Click

    End Sub

    Private Sub btnAmbarFisleri_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAmbarFisleri.pClick
        On Error GoTo L0
        ' This gate reads the global kisit_StokFisGiris as a number, while the count, expense and
        ' production gates compare a stored setting with the string "0".
        If kisit_StokFisGiris = 0 Then Exit Sub
        With New frmAmbarFisleri
            .FormShow()
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnYerelAyarlar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYerelAyarlar.Click

    End Sub

    Private Sub btnYerelAyarlar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYerelAyarlar.pClick
        On Error GoTo L0
        If kisit_YerelAyarlarGiris = 0 Then Exit Sub
        With New frmYerelAyarlar
            .FormShow()
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnAyarlar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAyarlar.pClick
        On Error GoTo L0
        'Sifre Var mı?
        Dim Sifre As String = GetSetting("AyarlarGirisParolasi", "")
        ' A password prompt appears only when a password setting exists. frmSifre.FormEnter
        ' receives the expected value, and any result other than Ok disposes the prompt and leaves
        ' without opening the settings form.
        If Sifre <> "" Then
            With New frmSifre
                .FormEnter(Sifre)
                If .Result <> MsgBoxResult.Ok Then
                    .Dispose()
                    Exit Sub
                End If
                .Dispose()
            End With
        End If
        With New frmAyarlar
            .ShowDialog()

            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmUretim As New frmUretimFisleri
        frmUretim.FormShow()
        frmUretim.Dispose()
    End Sub

    Private Sub btnUretimFisleri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUretimFisleri.Click

    End Sub

    Private Sub btnUretimFisleri_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUretimFisleri.pClick
        On Error GoTo L0
        If GetSetting("kisit_UretimFisGiris", "") = "0" Then Exit Sub
        With New frmUretimFisleri
            .FormShow()
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' The result is True only when GetResponse finishes without an exception. HttpWebRequest
    ''' raises WebException for error status codes, and any exception, including a non-HTTP request
    ''' failing the cast, gives False.
    ''' </summary>
    Public Function InternetAc(ByVal Url As String) As Boolean
        Dim myhttp As System.Net.HttpWebRequest
        Dim myhttpr As System.Net.HttpWebResponse

        Dim result As Boolean = False
        Try
            myhttp = System.Net.WebRequest.Create(Url)

            myhttpr = myhttp.GetResponse()
            ' The response is closed at once, since only reaching the address matters and nothing
            ' is read from the body.
            myhttpr.Close()
            result = True

        Catch ex As Exception

            result = False
        End Try

        Return result
    End Function

End Class
