' Test harness: a fresh program folder and local database, the state a passed licence check leaves, the
' stand-in servers on free loopback ports, and a driver that answers forms and message boxes inside modal calls.
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Reflection

Public NotInheritable Class TestEnv

    ''' <summary>Message box texts seen by the last Drive, in order.</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>Type names of the forms that came on top during the last Drive, in order.</summary>
    Public Shared ReadOnly FormsSeen As New List(Of String)
    Public Shared DriveTimeoutSeconds As Integer = 60

    ''' <summary>The folder of the program under test (CyneTec.exe beside the tests), ending with "\" as Main makes it.</summary>
    Public Shared ReadOnly Property ExeFolder As String
        Get
            Return Path.GetDirectoryName(GetType(modMain).Assembly.Location) & "\"
        End Get
    End Property

    ''' <summary>The Windows CE folders the code names: \Windows, \windows (MONO_IOMAP keeps the case) and \My Documents.</summary>
    Public Shared Sub CeFolders()
        For Each sKlasor As String In {"/Windows", "/windows", "/My Documents"}
            Directory.CreateDirectory(sKlasor)
        Next
    End Sub

    ''' <summary>
    ''' Empties every field of the program's modules and runs their initializers again, as at a new start.
    ''' </summary>
    Public Shared Sub ResetGlobals()
        If modMain.dbConnCE IsNot Nothing Then modMain.dbConnCE.Close()
        If modMain.dbConn IsNot Nothing Then modMain.dbConn.Close()
        For Each t As Type In GetType(modMain).Assembly.GetTypes()
            If t.IsDefined(GetType(CompilerServices.StandardModuleAttribute), False) AndAlso t.Namespace = "CyneTec" Then
                For Each f As FieldInfo In t.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                    If Not f.IsLiteral Then f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
                Next
                If t.TypeInitializer IsNot Nothing Then t.TypeInitializer.Invoke(Nothing, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A new program folder (under the temp folder) with the local database made by CreateLocalDatabase,
    ''' then the rest of Main's start sequence (LoadSettings .. GetAlternatifDovizNo). No licence check runs:
    ''' call BehindLicence. Returns the folder (sProgramPath).
    ''' </summary>
    Public Shared Function FreshProgram() As String
        CeFolders()
        ResetGlobals()
        Dim sKlasor As String = NewTempFolder()
        modMain.sProgramPath = sKlasor & "\"
        modMain.sProgramName = "CyneTec"
        sProgramFullPath = modMain.sProgramPath & modMain.sProgramName
        modMain.sLocalDB = modMain.sProgramPath & "db.sdf"
        modMain.sUpgradeEXEAdi = modMain.sProgramPath & modMain.sProgramName
        modMain.sUpgradeDosya = modMain.sProgramPath & "Upgrade.xml"
        Drive(Sub()
                  Assert.True(CreateLocalDatabase())
                  ProBAR_SoldaVel.LoadSettings()
                  modMain.CalismaYiliGuncelle()
                  versiyon_kontrol()
                  Create_CARI_HESAPLAR_BAKIYE(False)
                  Create_CARI_HESAPLAR_RISK_BAKIYE(False)
                  glb_AlternatifDovizNo = GetAlternatifDovizNo()
              End Sub)
        ' CreateLocalDatabase makes schema 1.26; versiyon_kontrol brings it to the newest and says so.
        Assert.Equal({"Database update edildi." & Chr(13) & "Lütfen güncelleme yapınız"}, Messages)
        Return modMain.sProgramPath
    End Function

    ''' <summary>
    ''' What a successful DemoCounter leaves: the edition in GLB_URUN (PROMPO, the full product, gives 101),
    ''' glb_Demo for a DEMO key (documents capped at 5 lines), the run count. No key or register file is made.
    ''' </summary>
    Public Shared Sub BehindLicence(Optional ByVal eUrun As typUrun = typUrun.DEMO, Optional ByVal bDemo As Boolean = False)
        GLB_URUN = eUrun
        glb_Demo = bDemo
        glb_UrunKodu = "PROMPO"
        glb_RunCount = 1
    End Sub

    ''' <summary>
    ''' The local tables a download leaves (frmGuncelle makes them through the table classes); with b each class
    ''' takes the server's column list first.
    ''' </summary>
    Public Shared Sub DownloadTables(Optional ByVal b As Boolean = False)
        Dim o As Object() = {New clsCARI_HESAPLAR(, b), New clsCARI_HESAP_ADRESLERI(False, b), New clsCARI_HESAP_YETKILILERI(False, b),
            New clsCARI_HESAP_BOLGELERI(False, b), New clsCARI_HESAP_GRUPLARI(False, b), New clsDEPOLAR(False, b), New clsETIKETBAS(False, b),
            New clsCARI_PERSONEL_TANIMLARI(False, b), New clsSIPARISLER(False, b), New clsURUN_RECETELERI(, b), New clsSTOKLAR(False, b),
            New clsSTOK_KATEGORILERI(False, b), New clsSTOK_ANA_GRUPLARI(False, b), New clsSTOK_ALT_GRUPLARI(False, b),
            New clsSTOK_BEDEN_TANIMLARI(False, b), New clsSTOK_RENK_TANIMLARI(False, b), New clsBARKOD_TANIMLARI(False, b), New clsPROJELER(False, b),
            New clsSORUMLULUK_MERKEZLERI(False, b), New clsKASALAR(False, b), New clsBANKALAR(False, b), New clsPARTILOT(False, b),
            New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(False, b), New clsSATIS_SARTLARI(False, b), New clsKONSINYE_HAREKETLERI(False, b),
            New clsZIYARET_HAREKETLERI, New clsSTOK_SATIS_FIYAT_LISTELERI, New clsPROMOSYON_TANIMLARI, New clsSTOK_CARI_ISKONTO_TANIMLARI, New clsHIZMET_HESAPLARI,
            New clsTESLIM_TURLERI, New clsDOVIZ_KURLARI, New clsODEME_PLANLARI, New clsMASRAF_HESAPLARI, New clsVERI_TABANLARI, New clsISEMIRLERI,
            New clsCARI_HESAP_HAREKETLERI(, , "CARI_HESAP_HAREKETLERI"), New clsSTOK_HAREKETLERI(, , "STOK_HAREKETLERI"), New clsBEDEN_HAREKETLERI(, , "BEDEN_HAREKETLERI"),
            New clsSAYIM_SONUCLARI, New clsDEPOLAR_ARASI_SIPARISLER, New clsEVRAK_ACIKLAMALARI, New clsPROFORMA_SIPARISLER, New clsODEME_EMIRLERI,
            New clsIHRACAT_DOSYALARI, New clsEtiketPrint}
    End Sub

    ''' <summary>Runs sql on the local database with values as @p0, @p1, ...; returns the first column of the first row.</summary>
    Public Shared Function Local(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = sql
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd.ExecuteScalar()
    End Function

    Private Shared sTempRoot As String

    Public Shared Function NewTempFolder() As String
        If sTempRoot Is Nothing Then
            ' One folder per test process; those of ended processes are removed.
            Dim sUst As String = Path.Combine(Path.GetTempPath(), "cynetec-tests")
            Dim oCanli As List(Of String) = Process.GetProcesses().Select(Function(p) CStr(p.Id)).ToList()
            For Each sEski As String In If(Directory.Exists(sUst), Directory.GetDirectories(sUst), New String() {})
                If Not oCanli.Contains(Path.GetFileName(sEski)) Then Directory.Delete(sEski, True)
            Next
            sTempRoot = Path.Combine(sUst, CStr(Process.GetCurrentProcess().Id))
        End If
        Dim sKlasor As String = Path.Combine(sTempRoot, Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(sKlasor)
        Return sKlasor
    End Function

    ''' <summary>A loopback port nothing listens on.</summary>
    Public Shared Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Presses a solviza button as a finger does (down and up on its picture); False if it is disabled.</summary>
    Public Shared Function Press(ByVal b As solviza.prbbutton) As Boolean
        If Not b.Enabled Then Return False
        Dim oResim As Control = Descendants(b).First(Function(c) TypeOf c Is PictureBox)
        For Each sOlay As String In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(sOlay, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oResim, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Next
        Return True
    End Function

    Private Shared Iterator Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y As Control In Descendants(x) : Yield y : Next
        Next
    End Function

#Region "Modal driver"

    ''' <summary>One answer of the modal driver: a form of a type, or a message box whose text holds a part.</summary>
    Public Class DriveStep
        Friend FormType As Type, Text As String, Button As String
        Friend Ready As Func(Of Form, Boolean), Action As Action(Of Form)
        Public Overrides Function ToString() As String
            Return If(FormType IsNot Nothing, FormType.Name, "MsgBox """ & Text & """ -> " & Button)
        End Function
    End Class

    ''' <summary>When a form of type T is on top (and ready says so), run action on it (once).</summary>
    Public Shared Function OnForm(Of T As Form)(ByVal action As Action(Of T), Optional ByVal ready As Func(Of T, Boolean) = Nothing) As DriveStep
        Return New DriveStep With {.FormType = GetType(T), .Action = Sub(f) action(CType(f, T)),
                                   .Ready = Function(f) ready Is Nothing OrElse ready(CType(f, T))}
    End Function

    ''' <summary>When a message box whose text contains textPart is on top, press button ("OK", "Yes", "No", "Cancel").</summary>
    Public Shared Function OnMessage(ByVal textPart As String, ByVal button As String) As DriveStep
        Return New DriveStep With {.Text = textPart, .Button = button}
    End Function

    Private Shared oSteps As List(Of DriveStep)
    Private Shared bBusy, bAbort As Boolean
    Private Shared oHata As Exception
    Private Shared dSon As Date
    Private Shared oUst As Form

    ''' <summary>
    ''' Runs body (a modal call: Main, FormShow, ShowDialog, a click that shows MsgBox) while a timer answers
    ''' inside its modal loop. Each tick takes the form on top: a message box is recorded in Messages and
    ''' answered by the first step whose text it contains, or with OK when it has one; a form that comes on top
    ''' is activated (Activated; Xvfb has no window manager to do it), then goes to the first step of its type
    ''' that is ready. Each step runs once, posted to the form, so it may open modals in turn (no nested Drive).
    ''' Throws when a step throws, the time runs out (open forms are then disposed) or steps remain unused.
    ''' </summary>
    Public Shared Sub Drive(ByVal body As Action, ByVal ParamArray steps() As DriveStep)
        Messages.Clear() : FormsSeen.Clear() : oUst = Nothing
        oSteps = New List(Of DriveStep)(steps)
        bBusy = False : bAbort = False : oHata = Nothing
        dSon = Now.AddSeconds(DriveTimeoutSeconds)
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, AddressOf Tick
        oTimer.Start()
        Try
            body()
        Finally
            oTimer.Dispose()
            Application.DoEvents() ' takes away the quit message Application.Exit leaves
        End Try
        If oHata IsNot Nothing Then Throw New Exception("Drive: " & oHata.Message & Durum(), oHata)
        If oSteps.Count > 0 Then Throw New Exception("Drive: steps not used: " & String.Join(", ", oSteps) & Durum())
    End Sub

    Private Shared Function Durum() As String
        Return vbLf & "forms: " & String.Join(", ", FormsSeen) & vbLf & "messages: " & String.Join(" | ", Messages)
    End Function

    Private Shared Function MessageText(ByVal f As Form) As String
        If f.GetType().Name <> "MessageBoxForm" Then Return Nothing
        Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    Private Shared Function FindButton(ByVal f As Form, ByVal sText As String) As Button
        Return f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = sText)
    End Function

    Private Shared Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If bBusy Then Exit Sub
        Dim oForms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not x.IsDisposed).ToList()
        Dim oTop As Form = If(oForms.LastOrDefault(Function(x) x.Enabled), oForms.LastOrDefault())
        If oTop Is Nothing Then Exit Sub
        If Not bAbort AndAlso Now > dSon Then
            oHata = New TimeoutException("no answer within " & DriveTimeoutSeconds & " s; on top: " & If(MessageText(oTop), oTop.GetType().Name))
            bAbort = True
        End If
        If bAbort Then
            oForms.Reverse()
            For Each f As Form In oForms : f.Dispose() : Next
            Exit Sub
        End If
        Try
            Dim sText As String = MessageText(oTop)
            Dim bYeni As Boolean = oTop IsNot oUst
            oUst = oTop
            If sText IsNot Nothing Then
                If bYeni Then Messages.Add(sText)
                Dim s As DriveStep = oSteps.FirstOrDefault(Function(x) x.Text IsNot Nothing AndAlso sText.Contains(x.Text))
                Dim sButton As String = If(s IsNot Nothing, s.Button, "OK")
                If s IsNot Nothing Then oSteps.Remove(s)
                Dim b As Button = FindButton(oTop, sButton)
                If b IsNot Nothing Then b.PerformClick()
            ElseIf bYeni Then
                If FormsSeen.Count = 0 OrElse FormsSeen.Last() <> oTop.GetType().Name Then FormsSeen.Add(oTop.GetType().Name)
                Post(oTop, Sub(f) GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {EventArgs.Empty}))
            Else
                Dim s As DriveStep = oSteps.FirstOrDefault(Function(x) x.FormType IsNot Nothing AndAlso x.FormType.IsInstanceOfType(oTop) AndAlso x.Ready(oTop))
                If s Is Nothing Then Exit Sub
                oSteps.Remove(s)
                Post(oTop, s.Action)
            End If
        Catch ex As Exception
            If oHata Is Nothing Then oHata = ex
            bAbort = True
        End Try
    End Sub

    ' Runs action on the form from its message loop, so that the tick ends and a modal the action opens is answered.
    Private Shared Sub Post(ByVal f As Form, ByVal action As Action(Of Form))
        bBusy = True
        f.BeginInvoke(New MethodInvoker(Sub()
                                            bBusy = False
                                            Try
                                                action(f)
                                            Catch ex As Exception
                                                If oHata Is Nothing Then oHata = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
                                                bAbort = True
                                            End Try
                                        End Sub))
    End Sub

#End Region

End Class

''' <summary>
''' A stand-in server (an exe of stubs/) run under Mono on a free loopback port until Dispose; output in Log.
''' Use as an xunit class fixture (IClassFixture) or in a Using block.
''' </summary>
Public MustInherit Class StandIn
    Implements IDisposable

    Public ReadOnly Port As Integer = TestEnv.FreePort()
    Public ReadOnly Log As New Text.StringBuilder
    Private ReadOnly oProcess As Process

    Protected Sub New(ByVal sFolder As String, ByVal sExe As String, ByVal sArgs As String)
        ' tests/CyneTec.Tests/bin/<Configuration>/net48/ -> stubs/<folder>/bin/<Configuration>/net48/<exe>.exe
        Dim sTest As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        Dim sConfig As String = Path.GetFileName(Path.GetDirectoryName(sTest))
        Dim sRoot As String = Path.GetFullPath(Path.Combine(sTest, "..", "..", "..", "..", ".."))
        Dim sPath As String = Path.Combine(sRoot, "stubs", sFolder, "bin", sConfig, "net48", sExe & ".exe")
        Dim oHazir As New Threading.ManualResetEvent(False)
        oProcess = New Process With {.StartInfo = New ProcessStartInfo("mono", """" & sPath & """ " & Port & " " & sArgs) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}}
        Dim oOku As DataReceivedEventHandler = Sub(s, e)
                                                   If e.Data Is Nothing Then Exit Sub
                                                   SyncLock Log : Log.AppendLine(e.Data) : End SyncLock
                                                   If e.Data.StartsWith("listening on") Then oHazir.Set()
                                               End Sub
        AddHandler oProcess.OutputDataReceived, oOku
        AddHandler oProcess.ErrorDataReceived, oOku
        oProcess.Start()
        oProcess.BeginOutputReadLine() : oProcess.BeginErrorReadLine()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Dispose()
        If Not oHazir.WaitOne(60000) Then
            Dispose()
            Throw New Exception(sExe & " did not start: " & Log.ToString())
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not oProcess.HasExited Then oProcess.Kill() : oProcess.WaitForExit(5000)
        Catch
        End Try
    End Sub

End Class

''' <summary>The ERP SQL Server stand-in with its own new database file.</summary>
Public Class SqlStandIn
    Inherits StandIn

    Public Const Database As String = "MikroDB_V12_SAMPLE10"
    Public Const User As String = "pelletor"
    Public Const Password As String = "test"

    Public Sub New()
        MyBase.New("SqlServer", "SqlServerStandIn", """" & Path.Combine(TestEnv.NewTempFolder(), "erp.db") & """")
    End Sub

    ''' <summary>
    ''' Points the program's server settings at this server (sServer, nDBPortNo, sDatabase, user, password;
    ''' as LoadSettings leaves them) and opens dbConn with the program's StartDBConn.
    ''' </summary>
    Public Function Connect() As Boolean
        sServer = "127.0.0.1" : nDBPortNo = Port : sDatabase = Database
        sDBUserName = User : sDBPassword = Password
        Return StartDBConn()
    End Function

    Public ReadOnly Property ConnectionString As String
        Get
            Return "Server=127.0.0.1," & Port & ";Database=" & Database & ";User ID=" & User & ";Password=" & Password
        End Get
    End Property

    ''' <summary>Runs ERP setup SQL (master data, as an ERP would hold it) with values as @p0, @p1, ...; returns the row count.</summary>
    Public Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Using cn As New SqlClient.SqlConnection(ConnectionString), cmd As SqlClient.SqlCommand = Command(cn, sql, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Reads ERP rows back (to check what the program sent).</summary>
    Public Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Query = New DataTable
        Using cn As New SqlClient.SqlConnection(ConnectionString), cmd As SqlClient.SqlCommand = Command(cn, sql, values)
            Query.Load(cmd.ExecuteReader())
        End Using
    End Function

    Private Shared Function Command(ByVal cn As SqlClient.SqlConnection, ByVal sql As String, ByVal values() As Object) As SqlClient.SqlCommand
        cn.Open()
        Command = New SqlClient.SqlCommand(sql, cn)
        For i As Integer = 0 To values.Length - 1
            Command.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
        Next
    End Function

End Class

''' <summary>The licence and update web server stand-in (always refuses).</summary>
Public Class LicenceStandIn
    Inherits StandIn

    Public Sub New()
        MyBase.New("LicenseServer", "LicenseServer", "")
    End Sub

    ''' <summary>Points the program's licence and update URLs at this server (after FreshProgram/ResetGlobals).</summary>
    Public Sub Use()
        Dim sHost As String = "http://127.0.0.1:" & Port
        sRegisterInformation = sHost & New Uri(sRegisterInformation).AbsolutePath
        sRegisterInformationAlternatif = sHost & New Uri(sRegisterInformationAlternatif).AbsolutePath
        sRegisterInformationAlternatif2 = sHost & New Uri(sRegisterInformationAlternatif2).AbsolutePath
        sUpgradeURL = sHost & New Uri(sUpgradeURL).AbsolutePath
        sUpgradeURLAlternatif = sHost & New Uri(sUpgradeURLAlternatif).AbsolutePath
    End Sub

End Class
