Imports System.IO

' The start-up as Main runs it, and the register form against the licence stand-in.
Public Class StartupTests
    Implements IClassFixture(Of LicenceStandIn)

    ''' <summary>
    ''' xUnit creates this fixture object once for the class and hands it to the constructor; the
    ''' activation tests call Use on it and read its Log.
    ''' </summary>
    Private ReadOnly oLisans As LicenceStandIn

    Public Sub New(ByVal lisans As LicenceStandIn)
        oLisans = lisans
    End Sub

    ' Main on the exe's folder: the register form (closed: no edition), what's new, the main menu, İş Sonu.
    Private Shared Sub StartAndQuit(ByVal ParamArray extra() As TestEnv.DriveStep)
        ' These run before every start, so both starts in the database test begin from the same
        ' folder and global setup rather than from what the previous run left in memory.
        TestEnv.CeFolders()
        TestEnv.ResetGlobals()
        ' The three fixed steps close the register form, press İş Sonu on the main menu and answer
        ' Yes to the quit question; any extra steps are appended after them.
        Dim oSteps As New List(Of TestEnv.DriveStep) From {
            TestEnv.OnForm(Of frmRegister)(Sub(f) f.cmdKapat.PerformClick()),
            TestEnv.OnForm(Of frmMainMenu)(Sub(f) TestEnv.Press(f.btnIsSonu)),
            TestEnv.OnMessage("Programdan çıkmak istiyor musunuz?", "Yes")}
        oSteps.AddRange(extra)
        ' Main is handed to Drive as the code to run, together with the steps for the forms and
        ' message boxes it brings up.
        TestEnv.Drive(AddressOf modMain.Main, oSteps.ToArray())
    End Sub

    <Fact>
    Public Sub FirstStartCreatesTheDatabaseAndTheSecondOpensIt()
        ' Deleting db.sdf forces the first start to build the local database, which is what the
        ' first two expected messages and the default settings below check.
        Dim sDb As String = TestEnv.ExeFolder & "db.sdf"
        File.Delete(sDb)
        ' The second lambda is the condition for this step: the what's-new form is acted on only
        ' once Devam is enabled and its text is filled.
        StartAndQuit(TestEnv.OnForm(Of frmNelerYeni)(Sub(f) f.cmdDevam.PerformClick(), Function(f) f.cmdDevam.Enabled AndAlso f.txtNelerYeni.Text <> ""))
        Assert.Contains("Yerel veri tabanı yeniden oluşturuldu. Güncelleme yapmayı unutmayınız.", TestEnv.Messages)
        Assert.Contains("Demo kullanımınız dolmuştur. Terminal kayıt olana kadar güncelleme işlemi yapılamayacaktır.", TestEnv.Messages)
        ' FormsSeen lists the forms in the order they opened, and the main menu must come last.
        Assert.Equal({"frmRegister", "frmNelerYeni", "frmMainMenu"}, TestEnv.FormsSeen)
        Assert.Equal(CType(0, typUrun), GLB_URUN)
        ' With the register form closed, no register.dat may be written.
        Assert.False(File.Exists(TestEnv.ExeFolder & "register.dat"))

        ' The connection is reopened on the new file to read the defaults that the first start
        ' stored.
        dbConnCE = ConnectSQLCe(sDb)
        Assert.Equal("1433", GetSetting("DBPort"))
        Assert.Equal("pelletor", GetSetting("DBUserName"))
        Assert.Equal("COM4", GetSetting("PrinterPort"))
        Assert.Equal(sProgVersiyon, GetSetting("glb_NelerYeni"))
        TestEnv.Local("DELETE FROM tbVariants WHERE Variant = 'DBServerName'") ' read after a setting with no value
        TestEnv.Local("INSERT INTO tbVariants (Variant, Value) VALUES ('Bos', NULL)")
        SaveSetting("DBServerName", "127.0.0.1")
        ' The connection is closed before the second start opens the same file.
        dbConnCE.Close()

        ' db.sdf now exists, so this start must open it rather than rebuild it.
        StartAndQuit()
        Assert.DoesNotContain("Yerel veri tabanı yeniden oluşturuldu. Güncelleme yapmayı unutmayınız.", TestEnv.Messages)
        Assert.Equal("127.0.0.1", sServer)
    End Sub

    ' Activation: "DEMO" (the form's default key) is sent to the licence server, which refuses; nothing is written.
    <Fact>
    Public Sub RegisteringDemoShowsTheRefusal()
        ' FreshProgram returns the program folder, which is later checked for register.dat.
        Dim sProgram As String = TestEnv.FreshProgram()
        oLisans.Use()
        ' Every request under the local licence server's address is built by KisaBekleme and gets
        ' a 5 s timeout.
        Net.WebRequest.RegisterPrefix("http://127.0.0.1:" & oLisans.Port & "/", New KisaBekleme)
        Dim sDurum As String = Nothing
        ' The form is created, shown through FormShow and disposed inside Drive; the step below
        ' works on it while it is shown.
        TestEnv.Drive(Sub()
                          Dim f As New frmRegister
                          f.FormShow()
                          f.Dispose()
                      End Sub,
                      TestEnv.OnForm(Of frmRegister)(Sub(f)
                                                         ' Accepting the licence on the first tab is what
                                                         ' sets glb_AcceptLicense to 1, which is checked at
                                                         ' the end.
                                                         f.TabControl1.SelectedTab = f.TabPage1
                                                         f.cmdAccept.PerformClick()
                                                         f.TabControl1.SelectedTab = f.TabPage2
                                                         Assert.Equal("DEMO", f.txtKey.Text)
                                                         f.cmdRegister.PerformClick()
                                                         sDurum = f.txtMSG.Text
                                                         ' The text is cleared first, so equal text after the
                                                         ' second press proves the refusal was written again.
                                                         f.txtMSG.Text = "" ' a second press in the same run refuses again
                                                         f.cmdRegister.PerformClick()
                                                         Assert.Equal(sDurum, f.txtMSG.Text)
                                                         f.cmdKapat.PerformClick()
                                                     End Sub))
        Assert.Equal("Kayıt sunucusu isteği reddetti: anahtar veya demo verilmez.", sDurum)
        ' The refusal goes to txtMSG only: there is no message box, and neither register.dat nor
        ' regback.bck is written.
        Assert.Empty(TestEnv.Messages)
        Assert.False(File.Exists(sProgram & "register.dat"))
        Assert.False(File.Exists("/Windows/regback.bck"))
        Assert.Equal("1", GetSetting("glb_AcceptLicense"))
    End Sub

    ' Activation: a key that fails the form's own check leaves Etkinleştir disabled and sends nothing.
    <Fact>
    Public Sub AWrongKeyIsRejectedByTheForm()
        TestEnv.FreshProgram()
        oLisans.Use()
        ' The flag starts as True, so a False at the end can only come from the form.
        Dim bEnabled As Boolean = True
        TestEnv.Drive(Sub()
                          Dim f As New frmRegister
                          f.FormShow()
                          f.Dispose()
                      End Sub,
                      TestEnv.OnForm(Of frmRegister)(Sub(f)
                                                         f.TabControl1.SelectedTab = f.TabPage2
                                                         ' The key has the right shape, but the form's own
                                                         ' check rejects it; the click below on the disabled
                                                         ' button raises no Click.
                                                         f.txtKey.Text = "ABCDE-FGHIJ-KLMNO-PQRST"
                                                         bEnabled = f.cmdRegister.Enabled
                                                         f.cmdRegister.PerformClick()
                                                         f.cmdKapat.PerformClick()
                                                     End Sub))
        Assert.False(bEnabled)
        ' The licence server's log must hold no part of the key, which shows that no request was
        ' made.
        Assert.DoesNotContain("ABCDE-FGHIJ", oLisans.Log.ToString())
    End Sub

End Class

' Requests to a stand-in give up after 5 s instead of 100 s: a press that waits for a free connection fails quickly.
Public Class KisaBekleme
    Implements Net.IWebRequestCreate

    ''' <summary>
    ''' CreateDefault builds the request that the standard creators would build for uri; only the
    ''' Timeout, in milliseconds, is changed.
    ''' </summary>
    Public Function Create(ByVal uri As Uri) As Net.WebRequest Implements Net.IWebRequestCreate.Create
        Create = Net.WebRequest.CreateDefault(uri)
        Create.Timeout = 5000
    End Function

End Class
