Imports System.Net

Public Class frmRegister

    ''' <summary>
    ''' Stays Cancel unless cmdRegister_Click gets an "OK" reply from the server and saves the
    ''' registration, so callers can read it after FormShow returns to learn whether registration
    ''' succeeded.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.

        InitializeComponent()
        ' Sizes the form to the primary screen's working area, the screen minus areas such as the
        ' taskbar, so the dialog covers the usable screen.
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        ' A stored acceptance flag of 1 shows the second and third tabs and disables the accept
        ' button. Any other value hides those tabs until cmdAccept_Click sets the flag.
        If glb_AcceptLicense = 1 Then
            TabPage2.Visible = True
            TabPage3.Visible = True
            cmdAccept.Enabled = False
        Else
            TabPage2.Visible = False
            TabPage3.Visible = False
            cmdAccept.Enabled = True
        End If

        With txtLicenseText

            ' Clears the box first, then builds the license text by appending each clause with
            ' blank lines between them.
            .Text = ""
            .Text &= "YAZILIM KULLANMA LİSANSI VE GARANTİ SÖZLEŞMESİ" & vbCrLf
            .Text &= vbCrLf & vbCrLf
            .Text &= "1.Bu sözleşme ile MÜŞTERİ tarafından, ismi ve özellikleri ambalaj üzerinde ve dokümantasyonda belirtilen PelleTor "
            .Text &= "Ürünü'nün 'Kullanma Lisansı' alınmıştır. KULLANMA LİSANSI kullanıcıya, satın alınan kullanıcı sayısı kadar bilgisayarda/cihazda daimi olarak kullanama ve yedek alma amacıyla kullanma hakkı verir. Kullanıcı her ne şartla olursa olsun, satın alınan kullanıcı sayısından daha fazla bilgisayarın/cihazın sabit disk veya disket/CD-ROM sürücüsüne kuramaz birden fazla kopyasını aynı sabit diskte farklı işlemler için kullanamaz. Münhasır olmayan kullanım lisans dışında kalan tüm diğer fikir haklar PelleTor' a ait olup bu sözleşme kapsamı dışındadır."
            .Text &= vbCrLf & vbCrLf
            .Text &= "2.Kullanma Lisansı; yazılımın bilgisayara/cihaza yüklenmesi, çalıştırılması, kullanılması, görüntülenmesi, depolanması ve yedeğinin alınması haklarını kapsar."
            .Text &= vbCrLf & vbCrLf
            .Text &= "3.Yazılımın ve dokümantasyonun telif hakları, Fikri ve Sanat eserleri Kanunu ve Türk Ceza Kanunu hükümleri ile korum altına alınmıştır. Kullanma Lisansı hakkı dışında kalan hukuka aykırı kopya eylemi işlemleri 6 yıla kadar hapis ve çok yüksek miktarda ağır para cezası ile yaptırıma bağlanmıştır"
            .Text &= vbCrLf & vbCrLf
            .Text &= "4.PelleTor, bu yazılımın dokümantasyonuyla uyum içinde olması ve matbu ve/veya manyetik ortamda sağlanan dokümantasyonunda tanımlanan işlevleri en iyi şeklide yerine getirmesi için gerekli azami özeni göstermektedir. PelleTor, bu yazılımın kusursuz, hatasız, mükemmel olduğu ve kullanıcının özel ihtiyaçlarını tamamen karşılayacağı şeklinde bir iddia ve taahhütte bulunmaz."
            .Text &= vbCrLf & vbCrLf
            .Text &= "5.PelleTor, donanım ve işletim sistemi arızasından, bilgisayar ağı(network) tasarım ve bağlantı hatalarından, voltaj dalgalanması ve elektrik kesilmesinden, virüs bulaşmasından ve benzeri çevresel faktörler ve kullanıcı hatalarından kaynaklanan bilgi ve yazılım kayıplarından sorumlu tutulamaz. PelleTor, manyetik ortamda saklanan bilgileri garanti etmez. Yazılımların kullanılması ile oluşan bilgilerin düzenli olarak yedeğinin alınmasından kullanıcı sorumludur."
            .Text &= vbCrLf & vbCrLf
            .Text &= "6.MÜŞTERİ, kullanma Lisansı aldığı yazılımı, dokümantasyonunda belirtilen asgari teknik özelliklere sahip bir donanım üzerinde kullanacağını ve gerekli bu donanımı kendisinin temin edeceğini, PelleTor’ ın yazılım-donanım uyuşmazlığı ile ilgili hiçbir maddi ve hukuki sorumluluğunun bulunmadığını, PelleTor’ ın sorumluluklarının Kullanma Lisansı verilmesi ile sınırlı olduğunu beyaz, kabul ve taahhüt eder."
            .Text &= vbCrLf & vbCrLf
            .Text &= "7.PelleTor, yazılım ürünlerinin hukuka aykırı işlerde veya kanuna aykırı olarak kullanılması dâhil her türlü kullanım nedeni ile ortaya çıkabilecek maddi, manevi ve hukuki, mali sonuçlardan ve dolaylı zararlardan hiçbir biçimde sorumlu değildir.  Her durumda, bu yazılımın kullanılması ile ilgili olarak öne sürülecek taleplerde PelleTor’ ın mali sorumluluğu, MÜŞTERİ’ nin ödemiş olduğu 'yazılım lisans bedeli' ile sınırlıdır."
            .Text &= vbCrLf & vbCrLf
            .Text &= "8.Arızalı çıkan yazılımlar, kayıtlı olduğu disket/CD-ROM ve yazılı doküman, teslim tarihinden itibaren yasal süre içinde iade edildiği takdirde yenisi ile değiştirilir, bedeli karşılığında iade alınır veya arızalı malzemenin fiyatı satış fiyatından düşülür. MÜŞTERİ bu hakkını, faturası ile birlikte yazılımı satın aldığı PelleTor Yetkili Satıcısı’ na başvurarak kullanır. Müşteri, yasal süreden sonra ayıplı mal itirazında bulunamaz. Bu istisnanın dışında, ÜRÜN ANAHTARI KULLANILAN yazılımları iade edilemez veya yenisi ile değiştirilemez."
            .Text &= vbCrLf & vbCrLf
            .Text &= "9.PelleTor önceden haber vermeden yazılım ve dokümantasyonda değişiklik yapabilir. Kullanıcı dilerse bedelini ödeyerek bu yeni sürümden de yararlanabilir. PelleTor bu taktirde, eski sürümlerden (versiyon) biri ile girilmiş veya elde edilmiş bilgilerin yeni sürüm(versiyon) ile de kullanabileceği taahhüdünü vermez, ancak geleneksel olarak bir önceki sürümle girilmiş veya elde edilmiş bilgilerin yeni sürüme aktarılabilmesi için gereken araçları sağlar. Yazılımın yeni versiyon veya sürümleri piyasaya çıktıktan sonra 2(iki) yıl süreyle PelleTor tarafından desteklenmeye devam edilir. Bu süre sonunda eski sürüm üretimden kaldırılır."
            .Text &= vbCrLf & vbCrLf
            .Text &= "10.Yazılımla ilgili garanti bu sözleşmede açıklananlarla sınırlı olup, iki yıl sürelidir."
            .Text &= vbCrLf & vbCrLf
            .Text &= "11.Bu sözleşmeden doğan hak ve yükümlülükler, hiçbir şekilde üçüncü bir gerçek veya tüzel kişiye devredilemez, kiralanamaz veya bedelli, bedelsiz kullanımına, yararına sunulamaz."
            .Text &= vbCrLf & vbCrLf
            .Text &= "12.PelleTor, MÜŞTERİ adını ve/veya logosunu, işaret ve amblemlerini, markasını, ticari markasını görsel ya da yazılı medya aracılığı ile tanıtım ve referans olarak kullanabilir, kendi tanıtım broşür ve kitapçıklarında, internet sitesinde yer verebilir. Bunun dışında karşı tarafın yazılı izni olmadan başka hiçbir nedenle kullanamaz."
            .Text &= vbCrLf & vbCrLf
            .Text &= "13.Anlaşmazlık durumunda İstanbul icra daireleri ve İstanbul Fikri ve Sınaî Haklar Mahkemeleri yetkilidir ve anlaşmazlıklarda Türk Hukuku uygulanır. "
            .Text &= vbCrLf

        End With

    End Sub

    '//*******************************************************
    '//*******************************************************
    Public Sub FormShow()
        '//*******************************************************

        On Error GoTo hata

        ' Key, DeviceID, lRegID, MusteriAdi and CozumOrtagi are filled by LoadRegisteredContent.
        ' Key is trimmed before use, so spaces around a stored key do not affect the "DEMO" and
        ' empty checks.
        Dim lRegID As Long
        Dim Key, MusteriAdi, DeviceID, CozumOrtagi As String
        'Register dosyasından Key, DeviceID, RegID, MusteriAdi ve CozumOrtagi okunur

        lblDeviceID.Text = GetDeviceID()

        ' The empty last argument is passed the same way by SaveRegisterContent in
        ' cmdRegister_Click, which writes the values this call reads back.
        LoadRegisteredContent(Key, DeviceID, lRegID, MusteriAdi, CozumOrtagi, "")

        Key = Key.Trim
        ' An empty stored key means no registration is saved yet. The form then opens with "DEMO"
        ' prefilled, and the "DEMO" text lets txtKey_TextChanged enable the register button.
        If Key <> "" Then
            ' A stored registration is bound to the device ID it was saved with. If the current
            ' GetDeviceID value differs, the method returns without showing the dialog, and Result
            ' stays Cancel.
            If DeviceID <> GetDeviceID() Then

                MsgBox("Başka cihazın register dosyasını kullanamazsınız!", MsgBoxStyle.Information)
                Exit Sub

            End If

            ' "DEMO" skips key validation. Any other stored key must pass IsKeyTrue on its
            ' GetUrunKod value, or the dialog is not shown.
            If Key <> "DEMO" Then
                If IsKeyTrue(GetUrunKod(Key)) = False Then

                    MsgBox("Hatalı anahtar girişi!", MsgBoxStyle.Information)

                    Exit Sub
                End If
            End If

            ' Setting txtKey.Text raises txtKey_TextChanged, which sets cmdRegister.Enabled. The
            ' lines that disable the button for a real key must therefore come after this
            ' assignment, or the handler would enable it again.
            txtKey.Text = Key
            lblMusteri.Text = MusteriAdi
            lblBayi.Text = CozumOrtagi
            If Key <> "DEMO" Then
                txtKey.ReadOnly = True
                cmdRegister.Enabled = False
            End If
        Else
            txtKey.Text = "DEMO"
        End If

        ' Shows the form modally, so FormShow returns only after the user closes it. Result can
        ' then be read.
        Me.ShowDialog()
        Exit Sub

hata:
        MsgBox("(FormShow) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()

    End Sub

    Private Sub txtKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey.TextChanged

        ' Re-evaluated on every edit. The register button is enabled only for the literal "DEMO"
        ' or for a key whose GetUrunKod value passes IsKeyTrue, so the click handler rarely sees
        ' an invalid key.
        If txtKey.Text = "DEMO" Then
            cmdRegister.Enabled = True
        Else
            If IsKeyTrue(GetUrunKod(txtKey.Text)) Then
                cmdRegister.Enabled = True
            Else
                cmdRegister.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Registers the key against a server in four steps. It downloads an XML list of programs,
    ''' finds the register URL for sUpgradeProgram, and sends key, device ID and product code as
    ''' query parameters. It then parses a semicolon-separated reply and saves the registration
    ''' locally if the reply starts with "OK".
    ''' </summary>
    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        '*************************************
        On Error GoTo hata

        Dim Url As String = ""
        Dim AlternatifUrl As String = ""
        Dim MyDataSet As New DataSet

        Dim dr As System.Data.DataTable
        Dim myStream As IO.Stream

        Dim i As Long
        Dim RegID As Long
        Dim Sonuc As String
        Dim KayitliKey As String
        Dim DeviceID As String
        Dim responseText As String
        Dim RetKey As Long
        Dim CozumOrtagi As String
        Dim MusteriAdi As String

        Dim req As HttpWebRequest
        Dim wResp As WebResponse
        Dim wHttpResp As HttpWebResponse
        Dim pRequestUrl As String
        Dim AlternatifReq As Boolean = False
        Dim bVersiyonUpdateScriptiVarmi As Boolean = False

        ' An empty key box ends the click without any server contact.
        If txtKey.Text = "" Then Exit Sub

        DeviceID = GetDeviceID()
        KayitliKey = txtKey.Text
        ' Repeats the validation done in txtKey_TextChanged, in case the button is enabled while
        ' the text holds an invalid key.
        If KayitliKey <> "DEMO" Then
            If IsKeyTrue(GetUrunKod(KayitliKey)) = False Then
                Exit Sub
            End If
        End If

        ' Temporary local path for the downloaded program list. The file is deleted once the URLs
        ' have been read from it.
        Dim xmlFileName As String = "\windows\regu.xml"
        If WebDosyaKopyala(sRegisterInformation, xmlFileName, "", Nothing) = False Then

            MsgBox("Kayıt sunucusuna bağlanılamadı! Internet ayarlarınızı kontrol edip tekrar deneyiniz.", MsgBoxStyle.Information)

            Exit Sub
        End If

        ' Errors are suppressed here so that a failed ReadXml can be detected through Err.Number
        ' instead of jumping to hata.
        On Error Resume Next
        MyDataSet.ReadXml(xmlFileName)
        ' When parsing the first download fails with error number 5, the file is deleted and the
        ' list is downloaded again from sRegisterInformationAlternatif2, then parsed a second
        ' time.
        If Err.Number = 5 Then
            If IO.File.Exists(xmlFileName) Then
                IO.File.Delete(xmlFileName)
            End If
            If WebDosyaKopyala(sRegisterInformationAlternatif2, xmlFileName, "", Nothing) = False Then

                MsgBox("Kayıt sunucusuna bağlanılamadı! Internet ayarlarınızı kontrol edip tekrar deneyiniz.", MsgBoxStyle.Information)

                Exit Sub
            End If
            MyDataSet.ReadXml(xmlFileName)
        End If

        dr = MyDataSet.Tables("Program")

        For i = 0 To dr.Rows.Count - 1
            ' Matches the program name exactly, including case, unlike VersiyonYukseltmeIzniVarMi,
            ' which upper-cases both sides. Only the first matching row supplies the primary and
            ' alternate register URLs.
            If dr.Rows(i)("Program_ismi") = sUpgradeProgram Then
                bVersiyonUpdateScriptiVarmi = True
                Url = CStr(dr.Rows(i)("Register_Url"))
                AlternatifUrl = CStr(dr.Rows(i)("Alternatif_Register_Url"))
                Exit For
            End If
        Next

        MyDataSet = Nothing

        IO.File.Delete(xmlFileName)

        ' Url stays empty when no row matches sUpgradeProgram, and registration stops with a
        ' message.
        If Url = "" Then

            MsgBox("Kayıt Url hatalı!", MsgBoxStyle.Information)

            Exit Sub
        End If

again:

        ' The request carries the key, the device ID from GetDeviceID, and glb_UrunKodu as query
        ' parameters, in that order.
        pRequestUrl = Url & "?key=" & KayitliKey & "&deviceid=" & DeviceID & "&pcode=" & glb_UrunKodu

        req = WebRequest.Create(pRequestUrl)

        ' The first request only probes the primary URL. If GetResponse raises an error,
        ' Err.Number is nonzero, because Nothing compares as 0, and control switches to the
        ' alternate URL. If the probe succeeds, it is closed and the real request is sent under
        ' AlternatifKodayap2.
        If AlternatifReq = False Then
            On Error Resume Next
            wResp = req.GetResponse
            If Err.Number <> Nothing Then
                If AlternatifReq = False Then
                    GoTo AlternatifKodayap
                Else
                    GoTo AlternatifKodayap2
                End If
            Else
                wResp.Close()
                GoTo AlternatifKodayap2
            End If

        Else

            GoTo AlternatifKodayap2

        End If

' Swaps in the alternate URL and jumps back to rebuild pRequestUrl. Because AlternatifReq is now
' True, the next pass skips the probe and goes straight to AlternatifKodayap2.
AlternatifKodayap:
        AlternatifReq = True
        Url = AlternatifUrl
        GoTo Again

AlternatifKodayap2:
        ' From here, errors jump to hata again, so a failure on the final request ends with an
        ' error message instead of another retry.
        On Error GoTo hata
        req = WebRequest.Create(pRequestUrl)
        wHttpResp = req.GetResponse

        myStream = wHttpResp.GetResponseStream()
        Dim ObjReader As New IO.StreamReader(myStream)
        Dim CharReadFromStream As String = ObjReader.ReadToEnd()

        responseText = CharReadFromStream
        ObjReader.Close()
        myStream.Close()
        wHttpResp.Close()

        RetKey = 0
        MusteriAdi = ""
        CozumOrtagi = ""

        ' Expected reply is "OK;message;<prefix><number>;<prefix><name>;<prefix><partner>". Fields
        ' 2, 3 and 4 each carry a fixed-length prefix that is cut off: 11, 8 and 5 characters
        ' respectively.
        If Split(responseText.Trim, ";")(0) = "OK" Then

            Sonuc = Split(responseText.Trim, ";")(2)
            ' Keeps everything after the first 11 characters. A 15-character field yields
            ' characters 12 to 15, which become RetKey only if they are numeric. Otherwise RetKey
            ' stays 0.
            If Sonuc.Length > 11 Then
                Sonuc = Mid(Sonuc, 12, Sonuc.Length - 11)
                If IsNumeric(Sonuc) Then
                    RetKey = CLng(Sonuc)
                End If
            End If
            Sonuc = Split(responseText.Trim, ";")(3)
            ' Drops the first 8 characters. A 12-character field leaves 4 characters as the
            ' customer name, and a field of 8 characters or fewer leaves MusteriAdi empty.
            If Sonuc.Length > 8 Then
                MusteriAdi = Mid(Sonuc, 9, Sonuc.Length - 8)
            End If
            Sonuc = Split(responseText.Trim, ";")(4)
            ' Drops the first 5 characters. A 9-character field leaves 4 characters for the
            ' partner name.
            If Sonuc.Length > 5 Then
                CozumOrtagi = Mid(Sonuc, 6, Sonuc.Length - 5)
            End If


            txtMSG.Text = Split(responseText.Trim, ";")(1) & vbCrLf & "Register ID:" & RetKey

            lblMusteri.Text = MusteriAdi
            lblBayi.Text = CozumOrtagi

            ' The saved registration stores RegID as 0. RetKey from the reply only appears in
            ' txtMSG.
            RegID = 0
            ' Persists key, device ID and names. FormShow reads them back on the next start and
            ' then locks the key field.
            SaveRegisterContent(KayitliKey, DeviceID, RegID, MusteriAdi, CozumOrtagi, "")

            cmdRegister.Enabled = False
            Result = MsgBoxResult.OK
            Exit Sub

        ElseIf Split(responseText.Trim, ";")(0) = "ERROR" Then

            txtMSG.Text = Split(responseText.Trim, ";")(1)
            cmdRegister.Enabled = True
        Else
            ' A reply that is neither "OK" nor "ERROR" from the primary URL triggers one retry on
            ' the alternate URL. From the alternate URL, such a reply ends the click silently.
            If AlternatifReq = False Then
                GoTo AlternatifKodayap
            End If
        End If

        Exit Sub

hata:
        MsgBox("(cmdRegister) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Records acceptance in the shared flag and persists it with SaveSetting. The constructor then
    ''' shows the extra tabs on later openings.
    ''' </summary>
    Private Sub cmdAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAccept.Click
        '*******************************************************

        glb_AcceptLicense = 1
        SaveSetting("glb_AcceptLicense", CStr(glb_AcceptLicense))
        TabPage2.Visible = True
        TabPage3.Visible = True
        cmdAccept.Enabled = False
        Exit Sub
    End Sub

    ''' <summary>
    ''' The upgrade runs only when the server grants permission. If UpgradeKontrol returns True, the
    ''' shared dbConnCE connection is closed and cleared before Application.Exit, so no open
    ''' database handle remains.
    ''' </summary>
    Private Sub cmdProgramUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProgramUpgrade.Click
        '*******************************************************
        If VersiyonYukseltmeIzniVarMi() = False Then
            Exit Sub
        End If

        If UpgradeKontrol() Then
            If dbConnCE IsNot Nothing Then
                dbConnCE.Close()
                dbConnCE = Nothing
            End If
            Application.Exit()
        Else
            Exit Sub
        End If

        Exit Sub

    End Sub


    ''' <summary>
    ''' Returns True only when the version-update server replies "OK;1". It follows the same
    ''' download-list, probe and alternate-URL pattern as cmdRegister_Click, but reads the
    ''' VersionUpdate URL columns.
    ''' </summary>
    Private Function VersiyonYukseltmeIzniVarMi() As Boolean
        '*******************************************************
        On Error GoTo hata

        Dim Url As String = ""
        Dim AlternatifUrl As String = ""
        Dim MyDataSet As New DataSet

        Dim dr As System.Data.DataTable
        Dim myStream As IO.Stream

        Dim i As Int32
        Dim src As String
        Dim resp As String
        Dim DeviceID As String
        Dim responseText As String

        'URL listesi içinde version update scripti olup olmadığı kontrol edilir
        Dim req As HttpWebRequest
        Dim wResp As WebResponse
        Dim wHttpResp As HttpWebResponse
        Dim pRequestUrl As String
        Dim AlternatifReq As Boolean = False
        Dim bVersiyonUpdateScriptiVarmi As Boolean = False

        ' The default result is False, so every early Exit Function and the error path report no
        ' permission.
        VersiyonYukseltmeIzniVarMi = False

        DeviceID = GetDeviceID()
        src = txtKey.Text
        If src <> "DEMO" Then
            ' Uses TrueKey with glb_UrunKodu, not the IsKeyTrue check used for registration.
            ' "DEMO" bypasses it.
            If TrueKey(src, glb_UrunKodu) = False Then
                Exit Function
            End If
        End If

        Dim xmlFileName As String = "\windows\regu.xml"
        ' A failed download from the primary source is retried once from
        ' sRegisterInformationAlternatif. Here the fallback is triggered by the download failing,
        ' not by a parse error.
        If WebDosyaKopyala(sRegisterInformation, xmlFileName, "", Nothing) = False Then
            If WebDosyaKopyala(sRegisterInformationAlternatif, xmlFileName, "", Nothing) = False Then
                MsgBox("Kayıt sunucusuna bağlanılamadı! Internet ayarlarınızı kontrol edip tekrar deneyiniz.", MsgBoxStyle.Information)
                Exit Function
            End If
        End If


        MyDataSet.ReadXml(xmlFileName)

        dr = MyDataSet.Tables("Program")

        For i = 0 To dr.Rows.Count - 1
            ' Compares names after UCaseENG on both sides, so differences in letter case do not
            ' prevent a match.
            If UCaseENG(CStr(dr.Rows(i)("Program_ismi"))) = UCaseENG(sUpgradeProgram) Then
                bVersiyonUpdateScriptiVarmi = True
                Url = CStr(dr.Rows(i)("VersionUpdate_Url"))
                AlternatifUrl = CStr(dr.Rows(i)("Alternatif_VersionUpdate_Url"))
                Exit For
            End If
        Next

        MyDataSet = Nothing

        IO.File.Delete(xmlFileName)

        If Url = "" Then

            MsgBox("Kayıt Url hatalı!", MsgBoxStyle.Information)

            Exit Function
        End If

again:

        pRequestUrl = Url & "?key=" & src & "&deviceid=" & DeviceID & "&pcode=" & glb_UrunKodu

        req = WebRequest.Create(pRequestUrl)

        ' A failed probe of the primary URL switches to the alternate URL and rebuilds the
        ' request. A successful probe is closed and execution falls through to the final request
        ' on the same URL.
        If AlternatifReq = False Then
            On Error Resume Next
            wResp = req.GetResponse
            If Err.Number <> Nothing Then
                If AlternatifReq = False Then
                    AlternatifReq = True
                    Url = AlternatifUrl
                    GoTo Again
                Else
                    GoTo AlternatifKodayap2
                End If
            End If
            wResp.Close()

        Else

            GoTo AlternatifKodayap2

        End If

AlternatifKodayap2:
        On Error GoTo hata
        req = WebRequest.Create(pRequestUrl)
        wHttpResp = req.GetResponse

        myStream = wHttpResp.GetResponseStream()
        Dim ObjReader As New IO.StreamReader(myStream)
        Dim CharReadFromStream As String = ObjReader.ReadToEnd()

        responseText = CharReadFromStream
        ObjReader.Close()
        myStream.Close()
        wHttpResp.Close()


        ' For "OK", a second field of exactly "1" grants permission. Any other value is shown to
        ' the user as the server's message, and the function returns False.
        If Split(Trim(responseText), ";")(0) = "OK" Then

            resp = Split(Trim(responseText), ";")(1)
            If resp = "1" Then
                VersiyonYukseltmeIzniVarMi = True
            Else
                MsgBox(Split(Trim(responseText), ";")(1))
            End If

            Exit Function
        ElseIf Split(Trim(responseText), ";")(0) = "ERROR" Then
            MsgBox(Split(Trim(responseText), ";")(1))
        End If


        Exit Function
hata:
        MsgBox("(VersiyonYukseltmeIzniVarMi) Hata:" & Err.Number & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' DemoCounter returning False blocks the download. Otherwise a frmGuncelle instance is shown
    ''' with True, and it is disposed after its FormShow returns.
    ''' </summary>
    Private Sub cmdTumKartlariIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTumKartlariIndir.Click
        '*************************************
        If DemoCounter(False, False) = False Then

            Exit Sub
        End If
        Dim ashowform As New frmGuncelle
        With ashowform
            .FormShow(True)
            .Dispose()
        End With

    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        '*************************************
        ImportXML()
    End Sub

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        '*************************************
        ExportXML()
    End Sub

    ''' <summary>
    ''' Copies every Variant/Value row from tbVariants, read through the shared dbConnCE connection,
    ''' into a DataSet. It writes that DataSet to the program path with ".XML" appended, which is
    ''' the same file ImportXML reads.
    ''' </summary>
    Private Sub ExportXML()
        '*************************************
        On Error GoTo hata
        Dim MyDataSet As New DataSet
        Dim dr As DataTable = New DataTable
        Dim myAdapter As SqlServerCe.SqlCeDataAdapter

        Dim SelectCommand As String

        SelectCommand = "SELECT Variant,Value FROM tbVariants "

        myAdapter = New SqlServerCe.SqlCeDataAdapter(SelectCommand, dbConnCE)

        myAdapter.Fill(dr)

        ' WriteXmlToFile takes a DataSet, so the filled table is wrapped in one before writing.
        MyDataSet.Tables.Add(dr)

        WriteXmlToFile(MyDataSet, sProgramFullPath & ".XML")

        dr.Dispose()
        MyDataSet.Dispose()

        MsgBox("Export işlemi tamamlandı !", MsgBoxStyle.Information)
        Exit Sub

hata:
        MsgBox("(ExportXML) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Reverses ExportXML. Each Variant/Value row in the XML file is applied through SetProperty
    ''' and persisted with SaveSetting, in file order. A later duplicate Variant therefore
    ''' overwrites an earlier one.
    ''' </summary>
    Private Sub ImportXML()
        '*************************************
        On Error GoTo hata
        Dim dr As DataTable = New DataTable
        Dim drrow As DataRow
        Dim i As Integer
        Dim val As String
        Dim vrb As String

        If IO.File.Exists(sProgramFullPath & ".XML") = True Then
            dr = ReadXmlFromFile(sProgramFullPath & ".XML")

            ' An empty file table still reaches the completion message, with no settings changed.
            If dr.Rows.Count > 0 Then
                For i = 0 To dr.Rows.Count - 1
                    drrow = dr.Rows(i)
                    vrb = drrow("Variant").ToString
                    val = drrow("Value").ToString
                    SetProperty(vrb, val)
                    SaveSetting(vrb, val)
                Next i
            End If

            dr.Dispose()

            MsgBox("Import işlemi tamamlandı !", MsgBoxStyle.Information)
        Else
            MsgBox("Dosya bulunamadı!", MsgBoxStyle.Information)

        End If

        Exit Sub

hata:
        MsgBox("(ImportXML) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Replaces the key text with whatever LoadKeyboard returns, which re-runs the key validation
    ''' in txtKey_TextChanged. Any error is ignored and leaves the text unchanged.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        '*************************************
        On Error Resume Next
        txtKey.Text = LoadKeyboard(txtKey.Text)
    End Sub

End Class
