Imports System.IO

' frmRegister's agreement, licence information, upgrade and settings export/import, against the
' licence stand-in (the refused activation is in StartupTests).
Public Class RegisterTests
    Implements IClassFixture(Of LicenceStandIn)

    ''' <summary>
    ''' The fixture instance shared by this class's tests; the upgrade test reads its Port and Log.
    ''' </summary>
    Private ReadOnly oLisans As LicenceStandIn

    ''' <summary>
    ''' xUnit constructs the class once per test, so every test starts on a fresh program with
    ''' lisans.Use() applied after it, not before.
    ''' </summary>
    Public Sub New(ByVal lisans As LicenceStandIn)
        oLisans = lisans
        TestEnv.FreshProgram()
        lisans.Use()
    End Sub

    ' Opens frmRegister as Hakkında does, runs action on it (the Hakkında tab is on top), then Kapat.
    Private Shared Sub OnRegister(ByVal action As Action(Of frmRegister))
        ' The With block disposes the form once FormShow returns, which happens after the step has
        ' pressed Kapat.
        TestEnv.Drive(Sub()
                          With New frmRegister
                              .FormShow()
                              .Dispose()
                          End With
                      End Sub,
                      TestEnv.OnForm(Of frmRegister)(Sub(f)
                                                         action(f)
                                                         f.cmdKapat.PerformClick()
                                                     End Sub))
    End Sub

    <Fact>
    Public Sub TheAcceptedAgreementStaysAcceptedAfterARestart()
        ' Collects cmdAccept.Enabled three times: before accepting, after accepting, and on a new
        ' form after a settings reload, giving True, False, False.
        Dim bEnabled As New List(Of Boolean)
        OnRegister(Sub(f)
                       f.TabControl1.SelectedTab = f.TabPage1
                       bEnabled.Add(f.cmdAccept.Enabled)
                       f.cmdAccept.PerformClick()
                       bEnabled.Add(f.cmdAccept.Enabled)
                   End Sub)
        ' Clearing the in-memory flag before LoadSettings makes the third check depend on what was
        ' stored, as a restart would.
        glb_AcceptLicense = 0
        ProBAR_SoldaVel.LoadSettings()
        Using f As New frmRegister
            bEnabled.Add(f.cmdAccept.Enabled)
        End Using
        Assert.Equal({True, False, False}, bEnabled)
    End Sub

    <Fact>
    Public Sub LicenceInformationShowsTheDeviceAndTheDemoKey()
        Dim s As String() = Nothing
        ' cmdRegister.Enabled is a Boolean put into a String array, so it is compared as "True".
        OnRegister(Sub(f) s = {f.lblDeviceID.Text, f.txtKey.Text, f.lblMusteri.Text, f.lblBayi.Text, f.cmdRegister.Enabled})
        Assert.Equal({GetDeviceID(), "DEMO", "", "", "True"}, s)
        Assert.Empty(TestEnv.Messages)
    End Sub

    <Fact>
    Public Sub TheUpgradeIsRefusedAndTheProgramStays()
        ' Pressed twice: the second press must get the refusal too, not wait for a connection the first left open.
        Net.WebRequest.RegisterPrefix("http://127.0.0.1:" & oLisans.Port & "/", New KisaBekleme)
        OnRegister(Sub(f)
                       f.cmdProgramUpgrade.PerformClick()
                       f.cmdProgramUpgrade.PerformClick()
                   End Sub)
        Assert.Equal({"Kayıt sunucusu isteği reddetti: anahtar veya demo verilmez.", "Kayıt sunucusu isteği reddetti: anahtar veya demo verilmez."}, TestEnv.Messages)
        ' The upgrade request carries key=DEMO, the key the licence information shows.
        Assert.Contains("GET /register/versionupdate?key=DEMO&", oLisans.Log.ToString())
        ' The update list offers no version above this one, so nothing is fetched or renamed.
        TestEnv.Drive(Sub() Assert.False(UpgradeKontrol()))
        Assert.Empty(TestEnv.Messages)
        ' No CyneTec.* file appears in sProgramPath, so nothing was downloaded or renamed next to
        ' the program.
        Assert.Empty(Directory.GetFiles(sProgramPath, "CyneTec.*"))
        ' No server at all.
        sRegisterInformation = "http://127.0.0.1:" & TestEnv.FreePort() & "/register/register_information.xml"
        sRegisterInformationAlternatif = sRegisterInformation
        OnRegister(Sub(f) f.cmdProgramUpgrade.PerformClick())
        Assert.Equal({"Kayıt sunucusuna bağlanılamadı! Internet ayarlarınızı kontrol edip tekrar deneyiniz."}, TestEnv.Messages)
    End Sub

    <Fact>
    Public Sub ExportedSettingsComeBackFromCyneTecXml()
        ' On the fresh program no CyneTec.XML exists yet, so import reports that the file is
        ' missing.
        OnRegister(Sub(f) f.cmdImport.PerformClick())
        Assert.Equal({"Dosya bulunamadı!"}, TestEnv.Messages)
        SaveSetting("DBServerName", "erp-sunucu")
        SaveSetting("DBPort", "1444")
        OnRegister(Sub(f) f.cmdExport.PerformClick())
        Assert.Equal({"Export işlemi tamamlandı !"}, TestEnv.Messages)
        Assert.True(File.Exists(sProgramPath & "CyneTec.XML"))
        ' The setting, sServer and nDBPortNo all change after the export, so the last assertion
        ' shows import restores both the stored setting and the globals.
        SaveSetting("DBServerName", "baska") : sServer = "baska" : nDBPortNo = 1
        OnRegister(Sub(f) f.cmdImport.PerformClick())
        Assert.Equal({"Import işlemi tamamlandı !"}, TestEnv.Messages)
        Assert.Equal({"erp-sunucu", "erp-sunucu", "1444"}, {GetSetting("DBServerName"), sServer, CStr(nDBPortNo)})
    End Sub

End Class
