' Edition gating of the main menu and Bağ.Test Et against the SQL Server stand-in.
Public Class MainMenuTests
    Implements IClassFixture(Of SqlStandIn)

    ''' <summary>
    ''' Shared SQL Server fixture; the port test calls its Connect and reads its Port.
    ''' </summary>
    Private ReadOnly oSql As SqlStandIn

    Public Sub New(ByVal sql As SqlStandIn)
        oSql = sql
    End Sub

    ' Shows the main menu, runs action on it, then İş Sonu and Yes.
    Private Shared Sub OnMainMenu(ByVal action As Action(Of frmMainMenu))
        ' The first action shows the menu and disposes it once FormShow returns; the handlers then
        ' act on the open form and confirm exit with Yes, which lets FormShow return.
        TestEnv.Drive(Sub()
                          Dim f As New frmMainMenu
                          f.FormShow()
                          f.Dispose()
                      End Sub,
                      TestEnv.OnForm(Of frmMainMenu)(Sub(f)
                                                         action(f)
                                                         TestEnv.Press(f.btnIsSonu)
                                                     End Sub),
                      TestEnv.OnMessage("Programdan çıkmak istiyor musunuz?", "Yes"))
    End Sub

    <Fact>
    Public Sub TheEditionEnablesAmbarMasrafAndSayim()
        TestEnv.FreshProgram()
        ' Each pass expects all three buttons enabled exactly when the edition value is nonzero.
        For Each eUrun As typUrun In {typUrun.DEMO, CType(0, typUrun)}
            TestEnv.BehindLicence(eUrun)
            ' Filled inside the handler while the menu is still open, and read after OnMainMenu
            ' returns.
            Dim bEnabled As Boolean() = Nothing
            OnMainMenu(Sub(f) bEnabled = {f.btnAmbarFisleri.Enabled, f.btnMasraf.Enabled, f.btnSayim.Enabled})
            Assert.Equal({eUrun <> 0, eUrun <> 0, eUrun <> 0}, bEnabled)
        Next
    End Sub

    <Fact>
    Public Sub BaglantiyiTestEtReachesTheServerOnlyOnItsPort()
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        Dim sSonuc As New List(Of String)
        ' The first pass uses the server's own port and the second an unused port, so the results
        ' are success, then failure.
        For Each nPort As Integer In {oSql.Port, TestEnv.FreePort()}
            oSql.Connect()
            nDBPortNo = nPort
            OnMainMenu(Sub(f)
                           Assert.True(TestEnv.Press(f.btnBaglantiyiTestEt))
                           sSonuc.Add(f.lblWait.Text.Trim())
                       End Sub)
        Next
        Assert.Equal({"Bağlantı başarılı :-)", "Bağlantı başarısız!!!"}, sSonuc)
        ' After the failed test, the shared connection must not be left open.
        Assert.NotEqual(ConnectionState.Open, dbConn.State)
    End Sub

End Class
