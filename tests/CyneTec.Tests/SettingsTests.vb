' What's new, staff at start, the main menu, Ayarlar (server test, saving every tab, printer test page, local
' database reset), Paramatre, the online/offline switch and the shortcuts; with frmSifre and frmPrintDesigners in
' Ayarlar and SetProperty (settings back after a restart).
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Data.SqlServerCe

''' <summary>
''' Drives the program's settings forms through TestEnv.Drive, which takes a start action plus
''' OnForm and OnMessage steps, and then checks what TestEnv recorded: the messages shown, the forms
''' seen, the globals, and the settings stored in the local database. The constructor resets the
''' program and licence before every test. The helpers insert local rows (Yerel), seed master tables
''' (AnaTablolar), press buttons that sit on unselected tab pages (Tikla), and open the main menu or
''' Ayarlar, with the main menu's closing steps appended. Restart runs LoadSettings again over reset
''' globals, so a test can prove that what a form saved is read back. Each test lists its steps in
''' the order its forms and messages are expected to appear.
''' </summary>
Public Class SettingsTests
    Implements IClassFixture(Of SqlStandIn)

    ''' <summary>
    ''' xUnit creates this SqlStandIn once and shares it across all tests of the class; its Port is
    ''' the one the connection test expects to succeed.
    ''' </summary>
    Private ReadOnly oSql As SqlStandIn

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts from FreshProgram and the
    ''' licence state, never from another test's globals.
    ''' </summary>
    Public Sub New(ByVal sql As SqlStandIn)
        oSql = sql
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        TestEnv.DriveTimeoutSeconds = 30
    End Sub

    ''' <summary>
    ''' Runs one non-query on the open dbConnCE, so it needs a live local connection (AnaTablolar or
    ''' the constructor must have set one up).
    ''' </summary>
    Private Shared Sub Yerel(ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As New SqlCeCommand With {.CommandText = sql, .Connection = dbConnCE}
            ' Parameters are named from their position, so the SQL must use @p0, @p1 in argument
            ' order; for example (Today, 1) binds @p0 = Today and @p1 = 1.
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' A new start as far as the settings go: every global back to its first value, the local db opened, LoadSettings.
    Private Shared Sub Restart()
        ' sProgramPath is kept aside because ResetGlobals clears it; the local database path and
        ' full path are then rebuilt from it.
        Dim sYol As String = sProgramPath
        TestEnv.ResetGlobals()
        sProgramPath = sYol : sLocalDB = sYol & "db.sdf" : sProgramFullPath = sYol & "CyneTec"
        ' A new connection to the same db.sdf lets LoadSettings read exactly what the earlier form
        ' wrote.
        dbConnCE = ConnectSQLCe(sLocalDB)
        ' Asserting here stops the test at a failed load instead of at a confusing value mismatch
        ' later.
        Assert.True(ProBAR_SoldaVel.LoadSettings())
        ' The licence state is applied again after the reset, as the constructor does.
        TestEnv.BehindLicence()
    End Sub

    ' Brings forward the tab pages holding c (as the user's taps on the tabs do) and presses it.
    Private Shared Sub Tikla(ByVal b As Button)
        ' Walks from the button up to the form and selects every TabPage it passes in its parent
        ' TabControl, so nested tabs end up showing the button.
        Dim c As Control = b
        Do While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
        ' Button.PerformClick raises Click only when the button can be selected, which a button on
        ' a hidden tab page cannot; this is why the tabs are selected first.
        b.PerformClick()
    End Sub

    ' The main menu and the steps given; it ends with İş Sonu and Yes.
    Private Shared Sub OnMainMenu(ByVal ParamArray steps() As TestEnv.DriveStep)
        ' The steps are copied into a list so that the İş Sonu press and the Yes answer always
        ' come after the caller's steps.
        Dim oSteps As New List(Of TestEnv.DriveStep)(steps)
        oSteps.Add(TestEnv.OnForm(Of frmMainMenu)(Sub(f) TestEnv.Press(f.btnIsSonu)))
        oSteps.Add(TestEnv.OnMessage("Programdan çıkmak istiyor musunuz?", "Yes"))
        ' The menu is disposed as soon as FormShow returns, that is, once the closing steps have
        ' answered Yes.
        TestEnv.Drive(Sub()
                          Using f As New frmMainMenu
                              f.FormShow()
                          End Using
                      End Sub, oSteps.ToArray())
    End Sub

    ' frmAyarlar as Ayarlar opens it (no password set); action runs on it.
    Private Shared Sub OnAyarlar(ByVal action As Action(Of frmAyarlar), ByVal ParamArray steps() As TestEnv.DriveStep)
        ' frmAyarlar is the first form the drive meets, so its action goes to the front; the
        ' caller's steps are for forms and messages it opens later.
        Dim oSteps As New List(Of TestEnv.DriveStep)(steps)
        oSteps.Insert(0, TestEnv.OnForm(Of frmAyarlar)(action))
        TestEnv.Drive(Sub()
                          Using f As New frmAyarlar
                              f.ShowDialog()
                          End Using
                      End Sub, oSteps.ToArray())
    End Sub

    ' The master tables Paramatre and frmFis read, as a download leaves them: two warehouses, a cash box.
    Private Shared Sub AnaTablolar()
        ' The system tables must exist before the table classes below add their own tables and
        ' rows.
        CreateSystemTables()
        ' A table class made with False creates its local table when it is missing.
        Dim s As New clsSORUMLULUK_MERKEZLERI(False), b As New clsBANKALAR(False), p As New clsCARI_PERSONEL_TANIMLARI(False)
        ' This gives warehouses 1 and 2 named DEPO1 and DEPO2. Paramatre's second combo entry is
        ' expected to be dep_no 2 and DEPO2.
        For i As Integer = 1 To 2
            Dim d As New clsDEPOLAR(False) With {.dep_no = i, .dep_adi = "DEPO" & i}
            d.Insert_Local()
        Next
        ' A single cash box, K01, so forms that read cash boxes find one row.
        Dim k As New clsKASALAR(False) With {.kas_kod = "K01", .kas_isim = "NAKIT", .kas_tip = 0}
        k.Insert_Local()
    End Sub

    <Fact>
    Public Sub WhatsNewIsShownOncePerVersion()
        ' It starts True so the assertion fails if the first step never ran.
        Dim bDevam As Boolean = True
        ' In the first drive, step one waits until the text is filled, records that Devam is
        ' disabled and calls Close. Step two expects the form still there with Devam enabled and
        ' presses it, so Close alone is expected not to end the form.
        TestEnv.Drive(Sub()
                          Using f As New frmNelerYeni
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmNelerYeni)(Sub(f)
                                                          bDevam = f.cmdDevam.Enabled
                                                          f.Close()
                                                      End Sub, Function(f) f.txtNelerYeni.Text <> ""),
                      TestEnv.OnForm(Of frmNelerYeni)(Sub(f) f.cmdDevam.PerformClick(), Function(f) f.cmdDevam.Enabled))
        ' The only expected message is the one shown when the user tries to leave without pressing
        ' Devam.
        Assert.False(bDevam)
        Assert.Equal({"Lütfen yenilikleri okuyunuz."}, TestEnv.Messages)
        ' After a restart, the version just acknowledged is loaded back, so the second show must
        ' leave out the new-items text and show no message.
        Restart()
        Dim sMetin As String = Nothing
        TestEnv.Drive(Sub()
                          Using f As New frmNelerYeni
                              f.FormShow()
                              sMetin = f.txtNelerYeni.Text
                          End Using
                      End Sub)
        Assert.DoesNotContain("Versiyonu ile gelenler", sMetin)
        Assert.Empty(TestEnv.Messages)
    End Sub

    ' Main with the staff question on: the chosen person's e-mail is the password (wrong, then right) and the
    ' menu opens; a second start cancelled at the staff list ends before the menu.
    <Fact>
    Public Sub StaffIsChosenAtStartWithTheEmailAsPassword()
        AnaTablolar()
        ' RECno 5 and code P01 make up the first list row; its subitems joined with spaces are
        ' checked against "5 P01 AHMET YILMAZ".
        Yerel("INSERT INTO CARI_PERSONEL_TANIMLARI (cari_per_RECno, cari_per_kod, cari_per_adi, cari_per_soyadi, cari_per_mail) VALUES (5, 'P01', 'AHMET', 'YILMAZ', 'ahmet@firma.example')")
        ' Three settings: ask for staff at start, use the e-mail as the password, and mark the
        ' current version's news as seen, so frmNelerYeni takes no part in the drive.
        For Each s As String() In {({"glb_bProgramAcilisindaPersonelSorulsun", "1"}), ({"glb_bPersonelEpostaAdresiniSifreOlarakKullan", "1"}), ({"glb_NelerYeni", sProgVersiyon})}
            SaveSetting(s(0), s(1))
        Next
        ' The connection is closed so the database file can be copied.
        dbConnCE.Close()
        Dim sDb As String = TestEnv.ExeFolder & "db.sdf"
        ' modMain.Main is run here, so the prepared database is copied into TestEnv.ExeFolder for
        ' it.
        File.Copy(sProgramPath & "db.sdf", sDb, True)
        Try
            Dim sKisi As String = Nothing
            ' True presses Seç, with the password and menu steps added; False presses Vazgeç, and
            ' no further steps are listed.
            For Each bSec As Boolean In {True, False}
                ' The globals are reset each round so the second start begins the same way as the
                ' first.
                TestEnv.ResetGlobals()
                Dim oSteps As New List(Of TestEnv.DriveStep) From {
                    TestEnv.OnForm(Of frmRegister)(Sub(f) f.cmdKapat.PerformClick()),
                    TestEnv.OnForm(Of frmPersonelSelect)(Sub(f)
                                                             sKisi = String.Join(" ", f.lwList.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text))
                                                             f.lwList.FocusedItem = f.lwList.Items(0)
                                                             If bSec Then f.cmdSec.PerformClick() Else f.cmdVazgec.PerformClick()
                                                         End Sub)}
                ' The wrong password comes first, so "Şifre hatalı!" is recorded; the e-mail is
                ' then accepted and the main menu opens.
                If bSec Then oSteps.AddRange({TestEnv.OnForm(Of frmSifre)(Sub(f)
                                                                              f.txtSifre.Text = "ahmet"
                                                                              f.btnTamam.PerformClick()
                                                                              f.txtSifre.Text = "ahmet@firma.example"
                                                                              f.btnTamam.PerformClick()
                                                                          End Sub),
                                              TestEnv.OnForm(Of frmMainMenu)(Sub(f) TestEnv.Press(f.btnIsSonu)),
                                              TestEnv.OnMessage("Programdan çıkmak istiyor musunuz?", "Yes")})
                TestEnv.Drive(AddressOf modMain.Main, oSteps.ToArray())
                Assert.Equal("5 P01 AHMET YILMAZ", sKisi)
                ' In the cancelled round, neither the menu nor the password message appears.
                Assert.Equal(bSec, TestEnv.FormsSeen.Contains("frmMainMenu"))
                Assert.Equal(bSec, TestEnv.Messages.Contains("Şifre hatalı!"))
            Next
        Finally
            ' Main may leave dbConnCE open on the copied file, and it must be closed before that
            ' file can be deleted.
            If dbConnCE IsNot Nothing Then dbConnCE.Close()
            File.Delete(sDb)
        End Try
    End Sub

    ' The main menu's labels (version, demo count, the unfinished download), the two pages, İş Sonu answered No then Yes.
    <Fact>
    Public Sub MainMenuPagesLabelsAndIsSonu()
        ' A DEMO licence plus glb_RunCount 7 gives the demo label "DEMO/7".
        TestEnv.BehindLicence(typUrun.DEMO, True)
        glb_RunCount = 7
        ' A table name left in DownServerTumKart is the unfinished download that makes
        ' lblDownServerTumKart visible.
        SaveSetting("DownServerTumKart", "CARI_HESAPLAR")
        Dim s As New List(Of String)
        ' In WinForms the lower child index is the front of the z-order. The result is "2" when
        ' Panel2 is in front of Panel3, followed by the Enabled state of both page buttons; for
        ' example "2TrueFalse" means page 2 is showing and only btnSayfa1 can be pressed.
        Dim Sayfa As Func(Of frmMainMenu, String) = Function(f) If(f.Panel2.Parent.Controls.GetChildIndex(f.Panel2) < f.Panel2.Parent.Controls.GetChildIndex(f.Panel3), "2", "1") & f.btnSayfa1.Enabled & f.btnSayfa2.Enabled
        OnMainMenu(TestEnv.OnForm(Of frmMainMenu)(Sub(f)
                                                      ' The Booleans go into a List(Of String) as "True"
                                                      ' or "False", which the expected array at the
                                                      ' assertion matches.
                                                      s.AddRange({f.lblVersion.Text, f.lblDemo.Text, f.lblDemo2.Visible, f.lblDownServerTumKart.Visible})
                                                      TestEnv.Press(f.btnSayfa2)
                                                      s.Add(Sayfa(f))
                                                      TestEnv.Press(f.btnSayfa1)
                                                      s.Add(Sayfa(f))
                                                      ' This first İş Sonu is answered No; OnMainMenu's
                                                      ' own steps press it again and answer Yes, which is
                                                      ' why two messages are counted.
                                                      TestEnv.Press(f.btnIsSonu)
                                                  End Sub),
                   TestEnv.OnMessage("Programdan çıkmak istiyor musunuz?", "No"))
        Assert.Equal({"P.Ver:01.01.96-2005/DB Ver:" & glb_Versiyon, "DEMO/7", "True", "True", "2TrueFalse", "1FalseTrue"}, s)
        Assert.Equal(2, TestEnv.Messages.Count)
    End Sub

    ' Ayarlar asks its password (wrong, cancelled, then right); Bağlantı Testi with the typed
    ' server values on the stand-in's port, on another service's port, and with a port that is not a number.
    <Fact>
    Public Sub AyarlarPasswordAndConnectionTest()
        SaveSetting("AyarlarGirisParolasi", "1234")
        ' The other service takes each connection and closes it (on a port nothing listens on SqlClient waits out
        ' the program's 15 s timeout, with the same result).
        Dim oBaska As New Sockets.TcpListener(IPAddress.Loopback, 0)
        oBaska.Start()
        ' The loop ends when Stop makes AcceptTcpClient throw; the empty Catch lets the task
        ' finish quietly.
        Threading.Tasks.Task.Run(Sub()
                                     Try
                                         Do : oBaska.AcceptTcpClient().Close() : Loop
                                     Catch
                                     End Try
                                 End Sub)
        Try
            OnMainMenu(TestEnv.OnForm(Of frmMainMenu)(Sub(f)
                                                          TestEnv.Press(f.btnSayfa2)
                                                          ' The first press opens frmSifre, which gets a wrong
                                                          ' password and is then cancelled; the second press
                                                          ' gets the right one. As a result, frmAyarlar is
                                                          ' seen only once.
                                                          TestEnv.Press(f.btnAyarlar)
                                                          TestEnv.Press(f.btnAyarlar)
                                                      End Sub),
                       TestEnv.OnForm(Of frmSifre)(Sub(f)
                                                       f.txtSifre.Text = "9999"
                                                       f.btnTamam.PerformClick()
                                                       f.btnIptal.PerformClick()
                                                   End Sub),
                       TestEnv.OnForm(Of frmSifre)(Sub(f)
                                                       f.txtSifre.Text = "1234"
                                                       f.btnTamam.PerformClick()
                                                   End Sub),
                       TestEnv.OnForm(Of frmAyarlar)(Sub(f)
                                                         ' The values are only typed, never saved, so the
                                                         ' connection test uses the fields as they stand.
                                                         f.txtServer.Text = "127.0.0.1" : f.txtDatabase.Text = SqlStandIn.Database
                                                         f.txtDBUserName.Text = SqlStandIn.User : f.txtDBPassword.Text = SqlStandIn.Password
                                                         ' The fixture's port gives success, the other
                                                         ' listener's port gives the error text, and "14x"
                                                         ' fails the numeric check before any connection is
                                                         ' tried.
                                                         For Each sPort As String In {CStr(oSql.Port), CStr(CType(oBaska.LocalEndpoint, IPEndPoint).Port), "14x"}
                                                             f.txtPort.Text = sPort
                                                             Tikla(f.cmdConnTest)
                                                         Next
                                                         ' Vazgeç discards the typed server, so DBServerName
                                                         ' stays empty afterwards.
                                                         f.cmdVazgec.PerformClick()
                                                     End Sub))
        Finally
            ' Stopping in Finally ends the accept loop even when a step or an assertion fails.
            oBaska.Stop()
        End Try
        Dim m As List(Of String) = TestEnv.Messages
        Assert.Equal({"Şifre hatalı!", "Bağlantı başarılı : )"}, m.Take(2))
        Assert.StartsWith("Bağlantı hatası! :(", m(2))
        Assert.Equal("Port numarası sayısal bir ifade olmak zorundadır!", m(3))
        Assert.Equal(1, TestEnv.FormsSeen.Where(Function(x) x = "frmAyarlar").Count())
        Assert.Equal("", GetSetting("DBServerName"))
    End Sub

    ' Kaydet, with templates chosen through frmPrintDesigners (also the production one) and SetProperty, refuses a port
    ' and working years that are not numbers or outside 2010..2050, then saves every tab; after a restart each value
    ' is back in its variable, and Ayarlar shows it again.
    <Fact>
    Public Sub AyarlarSavesEveryTabAndARestartLoadsIt()
        ' A single Fatura design, so frmPrintDesigners lists exactly one item and FATURA-A5 can be
        ' chosen at index 0.
        Yerel("INSERT INTO tbPrintDesigns (prn_RECno, prn_lastup_date, prn_ana_evrak_turu, prn_dizayn_adi) VALUES (1, @p0, @p1, 'FATURA-A5')", Today, CInt(typAnaEvrakTuru.Fatura))
        Dim nListe As Integer
        OnAyarlar(Sub(f)
                      ' The port "14x" is refused first, giving the first of the four expected
                      ' messages.
                      f.txtServer.Text = "127.0.0.1" : f.txtPort.Text = "14x"
                      f.cmdKaydet.PerformClick()
                      f.txtPort.Text = "1500"
                      ' "yil" is not numeric, and 2009 and 2051 fall outside 2010..2050, so each
                      ' Kaydet gives a message. 2050 is not saved in the loop; the final Kaydet
                      ' saves it.
                      For Each sYil As String In {"yil", "2009", "2051", "2050"}
                          f.txtCalisYili.Text = sYil
                          If sYil <> "2050" Then f.cmdKaydet.PerformClick()
                      Next
                      f.chkFiyatBlok.Checked = True
                      f.chkOnlineCariKart.Checked = True
                      f.chkGruplaSiparis.Checked = True
                      f.chkSiparisDisiUrunlerGruplanmasin.Checked = True
                      ' The IP printer option is stored as "IP" in glb_PrnUse.
                      f.optPrnUseIPPrinter.Checked = True
                      f.txtPrinterIP.Text = "127.0.0.1" : f.txtPrinterIPPort.Text = "9101"
                      ' Each report button opens frmPrintDesigners. The Fatura one picks FATURA-A5
                      ' from the list, and the production one types URETIM-80, which is added as a
                      ' new UretimFisi row in tbPrintDesigns.
                      Tikla(f.cmdRptFatura)
                      Tikla(f.cmdRptUretimFisi)
                      f.chkRptGunSonuSorulsun.Checked = True
                      f.rbDBServisHaftadaBirYapilsin.Checked = True
                      ' The restriction nodes sit one level below the roots, and the node is found
                      ' by its Tag. Hayır stores 0 and gives the node its "[H]" text.
                      f.TreeView1.SelectedNode = f.TreeView1.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) CStr(n.Tag) = "kisit_YerelAyarlarGiris")
                      Tikla(f.cmdKisit_Hayir)
                      ' Only the start cash code is typed; the end code comes back as the start
                      ' code followed by z's, here "100zzzzzzzz".
                      f.txtStartKasaKod.Text = "100"
                      f.txtAyarlarGirisParolasi.Text = "4321"
                      f.cmdKaydet.PerformClick()
                  End Sub,
                  TestEnv.OnForm(Of frmPrintDesigners)(Sub(p)
                                                           nListe = p.lstDizayn.Items.Count
                                                           p.lstDizayn.SelectedIndex = 0
                                                           p.btnTamam.PerformClick()
                                                       End Sub),
                  TestEnv.OnForm(Of frmPrintDesigners)(Sub(p)
                                                           p.txtDizaynAdi.Text = "URETIM-80"
                                                           p.btnTamam.PerformClick()
                                                       End Sub))
        Assert.Equal({"Port numarası sayısal bir ifade olmak zorundadır!", "Çalışma yılı sayısal olmak zorundadır!",
                      "Çalışma yılı güncel bir tarihe ait olmalı!", "Çalışma yılı güncel bir tarihe ait olmalı!"}, TestEnv.Messages)
        Assert.Equal(1, nListe)
        Assert.Equal(1, TestEnv.Local("SELECT COUNT(*) FROM tbPrintDesigns WHERE prn_ana_evrak_turu = @p0 AND prn_dizayn_adi = 'URETIM-80'", CInt(typAnaEvrakTuru.UretimFisi)))

        ' Every value is compared after CStr, so numeric and Boolean-like globals are checked as
        ' the text "1", "2050" and so on.
        Restart()
        Assert.Equal({"127.0.0.1", "1500", "2050", "1", "1", "1", "1", "IP", "127.0.0.1", "9101", "FATURA-A5", "1",
                      "rbDBServisHaftadaBirYapilsin", "0", "100", "100zzzzzzzz", "4321", "URETIM-80"},
                     {sServer, nDBPortNo, glb_CalismaYili, glb_FiyatBlok, glb_OnlineCariKart, glb_GruplaSiparis, glb_bSiparisDisiUrunlerGruplanmasin,
                      glb_PrnUse, glb_PrinterIP, glb_PrinterIPPortNo, glb_RptFatura, glb_bRptGunSonuDokumSorulsun,
                      glb_sDBServisIslemiYapilmaSikligi, kisit_YerelAyarlarGiris, glb_StartKasaKod, glb_EndKasaKod,
                      GetSetting("AyarlarGirisParolasi"), glb_RptUretimFisi}.Select(Function(x) CStr(x)))
        Dim s As String() = Nothing
        ' Ayarlar is opened directly rather than through the menu, so the saved password 4321 is
        ' not asked.
        OnAyarlar(Sub(f)
                      s = {f.txtPort.Text, f.txtCalisYili.Text, f.txtRptFatura.Text, f.optPrnUseIPPrinter.Checked, f.chkRptGunSonuSorulsun.Checked,
                           f.chkSiparisDisiUrunlerGruplanmasin.Checked, f.TreeView1.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) CStr(n.Tag) = "kisit_YerelAyarlarGiris").Text}
                      f.cmdVazgec.PerformClick()
                  End Sub)
        Assert.Equal({"1500", "2050", "FATURA-A5", "True", "True", "True", "[H] Yerel Ayarlara Girebilsin"}, s)
    End Sub

    ' The test page to the serial stand-in (the chosen port COM2, not the saved COM4), to a network
    ' printer on 127.0.0.1 and to the file; a baud rate, a printer address and a printer port that are refused.
    <Fact>
    Public Sub PrinterTestPageGoesToTheSerialPortTheNetworkAndAFile()
        ' The serial test page for COM2 is expected in COM2.prn in the current directory.
        Dim sCom As String = Path.Combine(Environment.CurrentDirectory, "COM2.prn")
        Dim sDosya As String = "/My Documents/PelleTor Print/TESTPAGE.txt"
        ' Old outputs are removed so the reads at the end see only this run's pages.
        File.Delete(sCom)
        If File.Exists(sDosya) Then File.Delete(sDosya)
        ' This listener receives the network print; port 0 again picks a free port.
        Dim oYazici As New Sockets.TcpListener(IPAddress.Loopback, 0)
        oYazici.Start()
        Dim oAlinan = Threading.Tasks.Task.Run(Function()
                                                   ' Code page 28591 (ISO-8859-1) maps each byte to one
                                                   ' character, and ReadToEnd returns once the program
                                                   ' closes the connection.
                                                   Using c As Sockets.TcpClient = oYazici.AcceptTcpClient(), r As New StreamReader(c.GetStream(), Text.Encoding.GetEncoding(28591))
                                                       Return r.ReadToEnd()
                                                   End Using
                                               End Function)
        ' One preview step per accepted test page, in order: serial, network, file. The preview is
        ' cancelled after printing only for the first two.
        Dim Yazdir As Func(Of Boolean, TestEnv.DriveStep) = Function(bKapat) TestEnv.OnForm(Of frmPrintPreview)(Sub(p)
                                                                                                                  p.cmdPrint.PerformClick()
                                                                                                                  If bKapat Then p.cmdCancel.PerformClick()
                                                                                                              End Sub)
        Try
            OnAyarlar(Sub(f)
                          f.optPrnUseComPort.Checked = True : f.cboCOMPORT.Text = "COM2"
                          ' "hizli" is refused with the baud-rate message; 9600 prints to COM2 and
                          ' opens the first preview.
                          For Each sHiz As String In {"hizli", "9600"}
                              f.cboBaudRate.Text = sHiz
                              Tikla(f.cmdPRNTest2)
                          Next
                          f.optPrnUseIPPrinter.Checked = True
                          ' An empty address and the port "91x" are refused; the listener's own
                          ' port prints and opens the second preview.
                          For Each s As String() In {({"", "9100"}), ({"127.0.0.1", "91x"}), ({"127.0.0.1", CStr(CType(oYazici.LocalEndpoint, IPEndPoint).Port)})}
                              f.txtPrinterIP.Text = s(0) : f.txtPrinterIPPort.Text = s(1)
                              Tikla(f.cmdPRNTest2)
                          Next
                          f.optPrnUseFile.Checked = True
                          Tikla(f.cmdPRNTest2)
                          f.cmdVazgec.PerformClick()
                      End Sub, Yazdir(True), Yazdir(True), Yazdir(False))
            Assert.Equal({"Baud Rate hatalı!", "Lütfen bir IP adresi belirtiniz!", "Printer IP Port sayısal bir ifade olmak zorundadır!"}, TestEnv.Messages)
            ' The network page must arrive within 10 seconds.
            Assert.True(oAlinan.Wait(10000))
            For Each sSayfa As String In {File.ReadAllText(sCom), oAlinan.Result, File.ReadAllText(sDosya)}
                ' All three outputs must contain the same heading followed by the first line of
                ' text.
                Assert.Contains("-----  PELLETOR PRINTER TEST PAGE  -------" & vbCrLf & "HELLO WORLD!", sSayfa)
            Next
        Finally
            oYazici.Stop()
        End Try
    End Sub

    ' Local database reset: a wrong password is refused, No keeps the database, Yes creates it anew without the saved settings.
    <Fact>
    Public Sub TheLocalDatabaseIsResetOnlyWithItsPassword()
        ' A known server name shows whether the reset has cleared the settings.
        SaveSetting("DBServerName", "erp")
        Dim s As New List(Of String)
        OnAyarlar(Sub(f)
                      Tikla(f.cmdYerelVeriTabani)
                      f.cmdVazgec.PerformClick()
                  End Sub,
                  TestEnv.OnForm(Of frmAyarlar_YerelVeriTabani)(Sub(f)
                                                                     ' "1234" is refused and the setting stays "erp". The
                                                                     ' first "12345678" is answered No, so it stays "erp"
                                                                     ' again. The second is answered Yes and the database
                                                                     ' is recreated, leaving DBServerName empty.
                                                                     For Each sSifre As String In {"1234", "12345678", "12345678"}
                                                                         f.txtSifre.Text = sSifre
                                                                         f.cmdCreateDatabase.PerformClick()
                                                                         s.Add(GetSetting("DBServerName"))
                                                                     Next
                                                                     s.Add(f.txtDebug.Text)
                                                                     f.cmdKapat.PerformClick()
                                                                 End Sub),
                  TestEnv.OnMessage("Database bilgileri sıfırlanacak ve yeniden yaratılacaktır", "No"),
                  TestEnv.OnMessage("Database bilgileri sıfırlanacak ve yeniden yaratılacaktır", "Yes"))
        Assert.Equal({"erp", "erp", "", "Veri tabanı başarı bir şekilde sıfırlandı."}, s)
        Assert.Equal("Şifre yanlış!", TestEnv.Messages(0))
        ' After recreation, the port and user name hold the values the new database starts with.
        Assert.Equal({"1433", "pelletor"}, {GetSetting("DBPort"), GetSetting("DBUserName")})
    End Sub

    ' Paramatre from the menu's second page refuses sequence numbers that are not numbers, then saves the
    ' series, numbers and warehouse, which a restart loads; kisit_YerelAyarlarGiris = 0 keeps it shut.
    <Fact>
    Public Sub ParamatreChecksNumbersAndSaves()
        AnaTablolar()
        OnMainMenu(TestEnv.OnForm(Of frmMainMenu)(Sub(f)
                                                      TestEnv.Press(f.btnSayfa2)
                                                      TestEnv.Press(f.btnYerelAyarlar)
                                                  End Sub),
                   TestEnv.OnForm(Of frmYerelAyarlar)(Sub(f)
                                                          ' "on" fails the invoice sequence check; then "x"
                                                          ' fails the receipt check; the third Kaydet saves.
                                                          f.txtFatGuncelSeriNo.Text = "FA" : f.txtFatGuncelSira.Text = "on"
                                                          f.cmdKaydet.PerformClick()
                                                          f.txtFatGuncelSira.Text = "42" : f.txtUrunGirisGuncelSira.Text = "x"
                                                          f.cmdKaydet.PerformClick()
                                                          f.txtUrunGirisGuncelSira.Text = "7"
                                                          ' Index 1 is the second warehouse, which is why
                                                          ' dep_no 2 and DEPO2 are expected after the restart.
                                                          f.cboDepo.SelectedIndex = 1
                                                          f.cmdKaydet.PerformClick()
                                                      End Sub))
        Assert.Equal({"Fatura Güncel seri sırası numerik değil !", "Ürün giriş fişi sırası numerik değil"}, TestEnv.Messages.Take(2))
        Restart()
        Assert.Equal({"FA", "42", "7", "2", "DEPO2"}, {glb_FatGuncelSeriNo, glb_FatGuncelSira, glb_UrunGirisGuncelSira, glb_dep_no, glb_dep_adi}.Select(Function(x) CStr(x)))
        ' With the restriction at 0, pressing the button must not open frmYerelAyarlar at all.
        kisit_YerelAyarlarGiris = 0
        OnMainMenu(TestEnv.OnForm(Of frmMainMenu)(Sub(f)
                                                      TestEnv.Press(f.btnSayfa2)
                                                      TestEnv.Press(f.btnYerelAyarlar)
                                                  End Sub))
        Assert.DoesNotContain("frmYerelAyarlar", TestEnv.FormsSeen)
    End Sub

    ' In a document the menu item flips the five online flags, saves them and shows ON/OFF.
    <Fact>
    Public Sub OnlineOfflineFlipsTheFiveFlags()
        AnaTablolar()
        glb_CariIslemlerdeCariSor = 0
        glb_SipSevkOnlineSec = 0 ' the five in step, as Ayarlar saves them (its compiled default is 1)
        Dim s As New List(Of String)
        TestEnv.Drive(Sub()
                          Using f As New frmFis
                              f.FormNew(typEvrakTuru.Fatura_AcikToptanSatis)
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmFis)(Sub(f)
                                                    ' Each click records the label, the five globals and
                                                    ' the five stored settings: ON plus ten 1s the first
                                                    ' time, and OFF plus ten 0s the second.
                                                    For i As Integer = 1 To 2
                                                        f.miOnlineOffline.PerformClick()
                                                        s.Add(f.lblOnOff.Text & glb_OnlineCariKart & glb_OnlineStokKartlari & glb_OnlineRootTakibi & glb_OnlineIsEmri & glb_SipSevkOnlineSec &
                                                              GetSetting("glb_OnlineCariKart") & GetSetting("glb_OnlineStokKartlari") & GetSetting("glb_OnlineRootTakibi") & GetSetting("glb_OnlineIsEmri") & GetSetting("glb_SipSevkOnlineSec"))
                                                    Next
                                                    ' Closing the document asks for confirmation, which
                                                    ' the next step answers Yes.
                                                    f.Close()
                                                End Sub),
                      TestEnv.OnMessage("Fişten çıkmak istediğinizden emin misiniz?", "Yes"))
        Assert.Equal({"ON1111111111", "OFF0000000000"}, s)
    End Sub

    ' Paramatre's Kısayollar puts a document type on shortcut 1, a restart keeps it, and the main menu's
    ' shortcut 1 opens that document directly; the unassigned shortcut 2 opens nothing, also with serial entry on, in
    ' the main menu and in Cari İşlemler.
    <Fact>
    Public Sub AShortcutAssignedInParamatreOpensItsDocument()
        AnaTablolar()
        ' Stored as a setting rather than a global, so the value survives the Restart below.
        SaveSetting("glb_CariIslemlerdeCariSor", "0")
        Dim sMetin As String = Nothing
        TestEnv.Drive(Sub()
                          Using f As New frmYerelAyarlar
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmYerelAyarlar)(Sub(f)
                                                             ' cmdShortcut1 opens frmFisTipSelect, where the
                                                             ' child node tagged Fatura_AcikToptanSatis is
                                                             ' chosen; txtShortcut1 then shows that type's name.
                                                             Tikla(f.cmdShortcut1)
                                                             sMetin = f.txtShortcut1.Text
                                                             f.cmdKaydet.PerformClick()
                                                         End Sub),
                      TestEnv.OnForm(Of frmFisTipSelect)(Sub(f)
                                                             f.twList.SelectedNode = f.twList.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) CInt(n.Tag) = typEvrakTuru.Fatura_AcikToptanSatis)
                                                             f.btnNext.PerformClick()
                                                         End Sub))
        Assert.Equal(GetEvrakTuru(typEvrakTuru.Fatura_AcikToptanSatis), sMetin)
        Restart()
        Assert.Equal(typEvrakTuru.Fatura_AcikToptanSatis, EvrakTuruShotrcut1)
        Dim sBaslik As String = Nothing
        OnMainMenu(TestEnv.OnForm(Of frmMainMenu)(Sub(f)
                                                      ' Shortcut 2 has nothing assigned and opens nothing.
                                                      ' Shortcut 1 opens frmFis with the type name plus
                                                      ' "*" as its title, so frmFis is seen exactly once.
                                                      f.cmdShortcut2.PerformClick()
                                                      f.cmdShortcut1.PerformClick()
                                                  End Sub),
                   TestEnv.OnForm(Of frmFis)(Sub(f)
                                                 sBaslik = f.Text
                                                 f.Close()
                                             End Sub),
                   TestEnv.OnMessage("Fişten çıkmak istediğinizden emin misiniz?", "Yes"))
        Assert.Equal(GetEvrakTuru(typEvrakTuru.Fatura_AcikToptanSatis) & "*", sBaslik)
        Assert.Equal(1, TestEnv.FormsSeen.Where(Function(x) x = "frmFis").Count())
        ' With serial entry on, shortcut 2 must still open nothing, both in the menu and in Cari
        ' İşlemler, since no frmFis step is listed.
        glb_bSeriFisGirisiYapilabilsin = 1
        OnMainMenu(TestEnv.OnForm(Of frmMainMenu)(Sub(f)
                                                      f.cmdShortcut2.PerformClick()
                                                      TestEnv.Press(f.btnCariIslemler)
                                                  End Sub),
                   TestEnv.OnForm(Of frmCariIslemler)(Sub(f)
                                                          f.cmdShortcut2.PerformClick()
                                                          ' btnAnaMenu returns to the main menu, where
                                                          ' OnMainMenu's closing steps end the drive.
                                                          TestEnv.Press(f.btnAnaMenu)
                                                      End Sub))
    End Sub

End Class
