' Starts the application and holds the settings and helpers shared across it. Main works out the
' program folder, warns about missing companion DLLs, and opens the local SQL CE database into
' dbConnCE. If that file is missing it creates it; if it won't open it repairs it through DBServis
' and retries. It then runs the demo, settings and version steps, shows the what's-new form,
' optionally asks for staff, and runs the main menu until it closes, then closes dbConnCE. The
' remaining members connect to the remote server (dbConn), build SQL date literals, map Turkish
' letters, advance document numbers and wrap online-mode connections.
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO

Module modMain

    ''' <summary>
    ''' Patterns for amounts, dates, quantities and unit prices; the numeric ones group thousands
    ''' and always show two decimals, using the current culture's separators.
    ''' </summary>
    Public Const PARA_FORMAT As String = "#,##0.00"
    Public Const TARIH_FORMAT As String = "dd.MM.yyyy"
    Public Const MIKTAR_FORMAT As String = "#,##0.00"
    Public Const BIRIMFIYAT_FORMAT As String = "#,##0.00"

    ''' <summary>
    ''' Shared remote connection, replaced by StartDBConn. After a failed connect it holds a new
    ''' unopened SqlConnection rather than Nothing. StopDBConn closes it but keeps the object.
    ''' </summary>
    Public dbConn As New SqlConnection
    ''' <summary>
    ''' Shared local connection; Main assigns it from ConnectSQLCe and closes it and clears it when
    ''' the main menu returns.
    ''' </summary>
    Public dbConnCE As New SqlServerCe.SqlCeConnection
    Public glb_Timer As String

    Public sProgramPath As String
    Public sProgramName As String
    Public sLocalDB As String
    ''' <summary>
    ''' Remote server settings; StartDBConn reads them on every connect.
    ''' </summary>
    Public sServer As String
    Public sDatabase As String
    Public sDBUserName As String
    Public sDBPassword As String
    Public nDBPortNo As Long
    Public sUserName As String
    Public sPassword As String
    Public sStartCariKod As String = ""
    Public sEndCariKod As String = ""
    Public sPrinterPort As String
    Public sPrinter As String

    Public glb_UseDefaultCari As Long = 0
    Public glb_DefaultCariKod As String = ""
    Public glb_DefaultCariRECno As Long = 0
    Public glb_DefaultCariUnvan As String = ""

    ' The licence and update server URLs take their host from the LisansSunucusu setting (see LisansSunucusu).
    Public sRegisterInformation As String = LisansSunucusu("http://www.vendor.example/register/register_information.xml")
    Public sRegisterInformationAlternatif As String = LisansSunucusu("http://203.0.113.10/register/register_information.xml")
    Public sRegisterInformationAlternatif2 As String = LisansSunucusu("http://10.0.0.9/register/register_information.xml")

    ''' <summary>
    ''' Update descriptor URLs also pass through LisansSunucusu, so only their path part is kept and
    ''' the host written here is replaced.
    ''' </summary>
    Public sUpgradeURL As String = LisansSunucusu("http://www.vendor.example/updates/MobileUpdates/update_information2005.xml")
    Public sUpgradeURLAlternatif As String = LisansSunucusu("http://203.0.113.10/updates/MobileUpdates/update_information2005.xml")
    Public sUpgradeProgram As String = "CyneTec"
    Public sUpgradeEXEAdi As String
    Public sUpgradeDosya As String
    Public sProgVersiyon As String = "01.01.96-2005"

    Public bIsSonu As Boolean = False

    Public Sub Main()

        ' Folder of the executing assembly's first module, with a trailing backslash so file names
        ' can be appended directly.
        sProgramPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName) & "\"

        sProgramName = System.Reflection.Assembly.GetCallingAssembly.GetName.Name
        sProgramFullPath = sProgramPath & sProgramName

        ' The local database always lives next to the executable as db.sdf.
        sLocalDB = sProgramPath & "db.sdf"
        sUpgradeEXEAdi = sProgramPath & sProgramName
        sUpgradeDosya = sProgramPath & "Upgrade.xml"

        ' Missing DLLs only trigger a warning; startup carries on.
        DllDosyalariVarMi()

' Jumped back to after DBServis reports a successful repair, so the open is tried again.
LocalDBAc:

        'Yerel veri tabanı olsun diye...
        If System.IO.File.Exists(sLocalDB) = False Then
            CreateLocalDatabase()
            MsgBox("Yerel veri tabanı yeniden oluşturuldu. Güncelleme yapmayı unutmayınız.", MsgBoxStyle.Information)
        Else
            ' ConnectSQLCe returns Nothing when the open throws, which leads into the repair path.
            dbConnCE = ConnectSQLCe(sLocalDB)

            If dbConnCE Is Nothing Then
                ' This loops for as long as DBServis returns True and the open keeps failing. Any
                ' other failure is reported to the user as a second running instance, and the
                ' program exits.
                If DBServis(sProgramPath & "db_yedek.sdf.tmp", True, True) Then
                    GoTo LocalDBAc
                Else
                    MsgBox("Programı birden fazla çalıştırmak istiyorsunuz. Lütfen sadece çift tıklayınız.", MsgBoxStyle.Information)
                    System.Windows.Forms.Application.Exit()
                    Exit Sub
                End If
            Else
                ' A connection that exists but is not open is treated the same as a second running
                ' instance.
                If dbConnCE.State <> ConnectionState.Open Then
                    MsgBox("Programı birden fazla çalıştırmak istiyorsunuz. Lütfen sadece çift tıklayınız.", MsgBoxStyle.Information)
                    System.Windows.Forms.Application.Exit()
                    Exit Sub
                End If
            End If
        End If

        ' An expired demo only shows a message; startup continues.
        If DemoCounter(True, True) = False Then
            MsgBox("Demo kullanımınız dolmuştur. Terminal kayıt olana kadar güncelleme işlemi yapılamayacaktır.", MsgBoxStyle.Information)
        End If

        ProBAR_SoldaVel.LoadSettings()
        CalismaYiliGuncelle()
        versiyon_kontrol()

        Create_CARI_HESAPLAR_BAKIYE(False)
        Create_CARI_HESAPLAR_RISK_BAKIYE(False)

        Dim FormNelerYeni As frmNelerYeni
        FormNelerYeni = New frmNelerYeni
        ' The what's-new form is released as soon as FormShow returns. DoEvents then lets pending
        ' window messages run before the next step.
        FormNelerYeni.FormShow()
        FormNelerYeni.Dispose()
        FormNelerYeni = Nothing
        Application.DoEvents()

        ' Cached once at startup in a global for later use.
        glb_AlternatifDovizNo = GetAlternatifDovizNo()

        ' Staff selection runs only when the setting equals exactly 1. If the user cancels, Main
        ' returns at once and the main menu is never shown.
        If glb_bProgramAcilisindaPersonelSorulsun = 1 Then
            Dim bResult As Boolean
            bResult = PersonelSelect()
            If bResult = False Then Exit Sub
        End If

        Dim FormMain As frmMainMenu
        FormMain = New frmMainMenu
        ' The main menu runs here; once FormShow returns, the local connection is closed and the
        ' application exits.
        FormMain.FormShow()
        FormMain.Dispose()

        If dbConnCE Is Nothing = False Then
            dbConnCE.Close()
            dbConnCE = Nothing
        End If

        Application.Exit()

    End Sub

    ''' <summary>
    ''' Returns True only when the selection form ends with Ok. Any error shows its number and
    ''' description and returns False, because the result was set to False first.
    ''' </summary>
    Private Function PersonelSelect() As Boolean

        On Error GoTo PERSONEL_SELECT_HATA

        PersonelSelect = False

        Dim FormDenet As frmPersonelSelect
        FormDenet = New frmPersonelSelect
        FormDenet.FormSelect()
        If FormDenet.Result = MsgBoxResult.Ok Then
            PersonelSelect = True
        End If
        FormDenet.Dispose()
        FormDenet = Nothing

        Exit Function

PERSONEL_SELECT_HATA:
        MsgBox("(PersonelSelect) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

    ''' <summary>
    ''' Puts the host of the LisansSunucusu setting (appSettings in CyneTec.exe.config) in place of the URL's
    ''' host. Without the setting the URL has no host and reaches nothing.
    ''' </summary>
    Private Function LisansSunucusu(ByVal sURL As String) As String
        Return "http://" & System.Configuration.ConfigurationManager.AppSettings("LisansSunucusu") & Mid(sURL, InStr(8, sURL, "/"))
    End Function

    ''' <summary>
    ''' Collects each missing file name on its own line and shows one message only if at least one
    ''' is missing.
    ''' </summary>
    Private Sub DllDosyalariVarMi()

        Dim sEksikDosyalar As String = ""

        If File.Exists(sProgramPath & "CommDev.dll") = False Then sEksikDosyalar += "CommDev.dll;" & Chr(13) & Chr(10)
        If File.Exists(sProgramPath & "solviza.dll") = False Then sEksikDosyalar += "solviza.dll;" & Chr(13) & Chr(10)

        If sEksikDosyalar <> "" Then
            MsgBox(sEksikDosyalar & " dosyası mevcut değil. Programın çalışmasında sorun yaşayabilirsiniz!", MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Moves the working year forward only in January, and only when the stored year is exactly the
    ''' previous year (N-1 becomes N). The new value is then saved. Any other gap is left alone.
    ''' </summary>
    Public Function CalismaYiliGuncelle()

        If glb_CalismaYili = Now.Year - 1 And Now.Month = 1 Then
            glb_CalismaYili = Now.Year
            SaveSetting("glb_CalismaYili", CStr(glb_CalismaYili))

        End If

    End Function

    ''' <summary>
    ''' Opens with an empty password, a 512 size cap and an 8192 buffer. Any error while opening
    ''' returns Nothing instead of the connection.
    ''' </summary>
    Public Function ConnectSQLCe(ByVal DatabaseName As String) As System.Data.SqlServerCe.SqlCeConnection

        Dim db1 As New SqlServerCe.SqlCeConnection
        On Error GoTo CONNECT_SQL_CE_HATA
        db1.ConnectionString = "Data Source = '" & DatabaseName & "';Password = ''; max database size = 512;Max Buffer Size = 8192"
        db1.Open()
        ConnectSQLCe = db1

        Exit Function

CONNECT_SQL_CE_HATA:
        ConnectSQLCe = Nothing

    End Function

    ''' <summary>
    ''' The port is appended to the server as "server,port", with a 15-second connection timeout.
    ''' Any failure returns Nothing.
    ''' </summary>
    Public Function ConnectSQL(ByVal Server As String, ByVal Port As Long, ByVal Database As String, ByVal DBUserName As String, ByVal DBPassword As String) As SqlClient.SqlConnection

        Dim db1 As New SqlConnection

        On Error GoTo CONNECT_SQL_HATA

        db1.ConnectionString = "Server='" & Server & "," & Port & "';Database='" & Database & "';User ID='" & DBUserName & "';Password='" & DBPassword & "';Connection Timeout=15"
        db1.Open()
        ConnectSQL = db1

        Exit Function

CONNECT_SQL_HATA:
        ConnectSQL = Nothing

    End Function

    ''' <summary>
    ''' CStr formats with the current culture and adds no thousands separators, so only the decimal
    ''' comma is swapped. In a comma culture 1.5 gives "1,5", which becomes "1.5".
    ''' </summary>
    Public Function CommaToPoint(ByVal Value As Double) As String

        CommaToPoint = Replace(CStr(Value), ",", ".")

    End Function

    ''' <summary>
    ''' Formats 1.1 with the current culture and returns whichever separator appears in it, or "" if
    ''' neither does.
    ''' </summary>
    Public Function DecimalPointer() As String

        Dim tempStr As String
        Dim tempDouble As New Double
        tempDouble = 1.1
        tempStr = CStr(tempDouble)
        DecimalPointer = ""
        If InStr(tempStr, ",") > 0 Then DecimalPointer = ","
        If InStr(tempStr, ".") > 0 Then DecimalPointer = "."

    End Function

    ''' <summary>
    ''' Keeps only digits, dots and commas, so "12a,5b" becomes "12,5". All other characters are
    ''' dropped.
    ''' </summary>
    Public Function OnlyNumber(ByVal text As String) As String

        Dim i As Long

        OnlyNumber = ""
        For i = 1 To Len(text)
            If IsNumeric(Mid(text, i, 1)) = True Or Mid(text, i, 1) = "." Or Mid(text, i, 1) = "," Then
                OnlyNumber = OnlyNumber + Mid(text, i, 1)
            End If
        Next i

    End Function

    ''' <summary>
    ''' Builds a style-102 CONVERT expression that starts at midnight. Month and day are not
    ''' zero-padded, so the fifth of March gives "Y-3-5 00:00:00". sEndDate ends at 23:59:59, so the
    ''' pair brackets a whole day.
    ''' </summary>
    Public Function sStartDate(ByVal Tarih As DateTime) As String

        sStartDate = "CONVERT(DATETIME, '" & Year(Tarih) & "-" & Month(Tarih) & "-" & Tarih.Day & " 00:00:00', 102)"

    End Function

    Public Function sEndDate(ByVal Tarih As DateTime) As String

        sEndDate = "CONVERT(DATETIME, '" & Year(Tarih) & "-" & Month(Tarih) & "-" & Tarih.Day & " 23:59:59', 102)"

    End Function

    ''' <summary>
    ''' Time parts are unpadded as well, so 9:05:07 is written as "9:5:7".
    ''' </summary>
    Public Function SQLDateTime(ByVal Tarih As DateTime) As String

        SQLDateTime = "CONVERT(DATETIME, '" & Year(Tarih) & "-" & Month(Tarih) & "-" & Tarih.Day & " " & Hour(Tarih) & ":" & Minute(Tarih) & ":" & Second(Tarih) & "', 102)"

    End Function

    ''' <summary>
    ''' Date only, with no time part, so SQL Server reads it as midnight.
    ''' </summary>
    Public Function SQLDate(ByVal Tarih As DateTime) As String

        SQLDate = "CONVERT(DATETIME, '" & Year(Tarih) & "-" & Month(Tarih) & "-" & Tarih.Day & "', 102)"

    End Function

    ''' <summary>
    ''' An open connection is closed before reconnecting with the global settings. Returns True only
    ''' when the new connection is open.
    ''' </summary>
    Public Function StartDBConn() As Boolean

        If dbConn Is Nothing = False Then
            If dbConn.State = ConnectionState.Open Then
                dbConn.Close()
                dbConn = Nothing
            End If
        End If

        dbConn = ConnectSQL(sServer, nDBPortNo, sDatabase, sDBUserName, sDBPassword)
        If dbConn Is Nothing = True Then
            ' A fresh unopened object replaces Nothing so callers can still read dbConn.State.
            dbConn = New SqlConnection
            StartDBConn = False
        Else
            If dbConn.State <> ConnectionState.Open Then
                StartDBConn = False
            Else
                StartDBConn = True
            End If
        End If

    End Function

    Public Function StopDBConn() As Boolean

        If dbConn Is Nothing = False Then
            dbConn.Close()
        End If

    End Function

    ''' <summary>
    ''' Turkish lowercase letters get their Turkish capitals explicitly: i becomes İ and ı becomes
    ''' I, so "istanbul" gives "İSTANBUL". Other characters go through UCase.
    ''' </summary>
    Public Function UCaseTR(ByVal text As String) As String

        Dim sTemp As String
        Dim i As Integer

        UCaseTR = ""
        For i = 1 To Len(text)
            Select Case Mid(text, i, 1)
                Case "ş"
                    sTemp = "Ş"
                Case "ç"
                    sTemp = "Ç"
                Case "ö"
                    sTemp = "Ö"
                Case "ı"
                    sTemp = "I"
                Case "ğ"
                    sTemp = "Ğ"
                Case "ü"
                    sTemp = "Ü"
                Case "i"
                    sTemp = "İ"
                Case Else
                    sTemp = UCase(Mid(text, i, 1))
            End Select

            UCaseTR = UCaseTR + sTemp
        Next i

    End Function

    ''' <summary>
    ''' Folds Turkish letters of either case to plain ASCII capitals, so "şişli" gives "SISLI".
    ''' Other characters go through UCase.
    ''' </summary>
    Public Function UCaseENG(ByVal text As String) As String

        Dim sTemp As String
        Dim i As Integer

        UCaseENG = ""
        For i = 1 To Len(text)
            Select Case Mid(text, i, 1)
                Case "ş", "Ş"
                    sTemp = "S"
                Case "ç", "Ç"
                    sTemp = "C"
                Case "ö", "Ö"
                    sTemp = "O"
                Case "ı", "İ", "i"
                    sTemp = "I"
                Case "ğ", "Ğ"
                    sTemp = "G"
                Case "ü", "Ü"
                    sTemp = "U"
                Case Else
                    sTemp = UCase(Mid(text, i, 1))
            End Select

            UCaseENG = UCaseENG + sTemp
        Next i

    End Function

    ''' <summary>
    ''' Reads the separator straight from the current culture, unlike DecimalPointer, which infers
    ''' it from a formatted number.
    ''' </summary>
    Public Function WhatToUseDecimalPointer() As String

        Return System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator

    End Function

    ''' <summary>
    ''' Replaces the value only when it is Nothing; DBNull.Value is not Nothing and is left as is.
    ''' </summary>
    Public Sub IfNull(ByRef mValue As Object, ByVal Response As Object)

        If mValue Is Nothing Then
            mValue = Response
        End If

    End Sub

    ''' <summary>
    ''' DateSerial rolls an impossible day over (day 31 of month 4 becomes the first of month 5), so
    ''' a month or day mismatch marks the date invalid. Separately, any year other than the working
    ''' year shows a message and also returns False.
    ''' </summary>
    Public Function Tarih_kontrol(ByVal gun As Integer, ByVal ay As Integer, ByVal yil As Integer) As Boolean
        Dim tarih As Date
        Dim iKontrol As Boolean
        On Error Resume Next
        iKontrol = True
        tarih = DateSerial(yil, ay, gun)
        If Month(tarih) <> ay Or tarih.Day <> gun Then
            iKontrol = False
        Else
            iKontrol = True
        End If
        If yil <> glb_CalismaYili Then
            iKontrol = False
            MsgBox("Çalışma yılınız:" & glb_CalismaYili & vbCrLf & "İşlem yılınız:" & yil & vbCrLf & "Yıl çalışma yılı ile aynı olmak zorundadır!")
        Else
        End If
        Return iKontrol
    End Function

    ''' <summary>
    ''' Advances a document number like an odometer from the rightmost character. Characters with no
    ''' successor (vbNullChar) are skipped unchanged. A character that wraps to "a", "A" or "0"
    ''' carries into the one on its left. For example, "A09" becomes "A10", and "AB-9" becomes
    ''' "AC-0".
    ''' </summary>
    Public Function IncBelgeNo(ByVal text As String, Optional ByVal turkce As Boolean = False, Optional ByVal ingilizce As Boolean = False) As String

        Dim sTemp, sInc As String
        Dim I As Long

        On Error GoTo INC_BELGENO_HATA

        For I = Len(text) To 1 Step -1
            sInc = IncBelgeNoSonraki(Mid(text, I, 1), turkce, ingilizce)
            If sInc <> vbNullChar Then
                sTemp = ""
                If I > 1 Then sTemp += Mid(text, 1, I - 1)
                sTemp += sInc
                If I < Len(text) Then sTemp += Mid(text, I + 1, Len(text) - I)
                text = sTemp

                Select Case sInc
                    Case "a", "A"
                    Case "0"
                    Case Else
                        Exit For
                End Select

                ' A carry past the first character prepends "0", so "Z" gives "0A" and "99" gives
                ' "000".
                If I = 1 Then
                    text = "0" + text
                    Exit For
                End If
            End If
        Next I

        Return text

INC_BELGENO_HATA:
        ' On error, a message is shown and the function returns Nothing.
        MsgBox("modGLB_UtilityIncBelgeNo")

    End Function

    Private Function IncBelgeNoSonraki(ByVal harf As String, ByVal turkce As Boolean, ByVal ingilizce As Boolean) As String

        On Error GoTo INC_BELGENO_SONRAKI_HATA

        Select Case harf
            Case "Ç"
                Return "D"
            Case "ç"
                Return "d"
            Case "ı"
                Return "i"
            Case "İ"
                Return "J"
            Case "ğ"
                Return "h"
            Case "Ğ"
                Return "H"
            Case "ü"
                Return "v"
            Case "Ü"
                Return "V"
            Case "ş"
                Return "t"
            Case "Ş"
                Return "T"
            Case "ö"
                Return "p"
            Case "Ö"
                Return "P"
            Case "p"
                If ingilizce = True Then Return "q" Else Return "r"
            Case "P"
                If ingilizce = True Then Return "Q" Else Return "R"
            Case "v"
                If ingilizce = True Then Return "w" Else Return "y"
            Case "V"
                If ingilizce = True Then Return "W" Else Return "Y"
            Case "w"
                If ingilizce = True Then Return "x" Else Return "y"
            Case "W"
                If ingilizce = True Then Return "X" Else Return "Y"
            Case "c"
                If turkce = True Then Return "ç" Else Return "d"
            Case "C"
                If turkce = True Then Return "Ç" Else Return "D"
            Case "h"
                If turkce = True Then Return "ı" Else Return "i"
            Case "I"
                If turkce = True Then Return "İ" Else Return "J"
            Case "g"
                If turkce = True Then Return "ğ" Else Return "h"
            Case "G"
                If turkce = True Then Return "Ğ" Else Return "H"
            Case "o"
                If turkce = True Then Return "ö" Else Return "p"
            Case "O"
                If turkce = True Then Return "Ö" Else Return "P"
            Case "s"
                If turkce = True Then Return "ş" Else Return "t"
            Case "S"
                If turkce = True Then Return "Ş" Else Return "T"
            Case "u"
                If turkce = True Then Return "ü" Else Return "v"
            Case "U"
                If turkce = True Then Return "Ü" Else Return "V"
            ' z, Z and 9 wrap around, which IncBelgeNo treats as a carry.
            Case "z"
                Return "a"
            Case "Z"
                Return "A"
            Case "9"
                Return "0"
            Case Else

                ' Other ASCII letters and the digits 0 to 8 move to the next character code; digit
                ' 9 is handled above.
                If (Asc(harf) > 64 And Asc(harf) < 91) Or (Asc(harf) > 96 And Asc(harf) < 123) _
                Or (Asc(harf) > 47 And Asc(harf) < 57) Then
                    Return Chr(Asc(harf) + 1)
                Else
                    Return vbNullChar
                End If

        End Select

        Exit Function

INC_BELGENO_SONRAKI_HATA:
        MsgBox("modGLB_UtilityIncBelgeNoSonraki")
        Exit Function

    End Function

    Public Function YerelAyarKontrol() As Boolean

        On Error GoTo YEREL_AYAR_KONTROL_HATA

        YerelAyarKontrol = True

        Exit Function

YEREL_AYAR_KONTROL_HATA:

        MsgBox("YerelAyarKontrol: Hata!" & Chr(13) & Chr(10) & "Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

    ''' <summary>
    ''' Connects only in online mode. Offline it returns True without connecting. A failed connect
    ''' shows a message and returns False, because Exit Function leaves the result at its default.
    ''' The progress form is disposed on both paths.
    ''' </summary>
    Public Function Baglan_Online() As Boolean

        Dim bResult As Boolean = False

        If glb_bOnline = True Then
            Dim FormMesaj As frmMesaj
            FormMesaj = New frmMesaj
            FormMesaj.LoadForm("Online Bağlantı")

            FormMesaj.MesajGoster("Uzak Sunucuya Bağlanılıyor...")

            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                FormMesaj.Dispose()
                Exit Function
            Else
                FormMesaj.Dispose()
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Counterpart of Baglan_Online; it closes the remote connection only in online mode.
    ''' </summary>
    Public Sub Kopart_Online()

        If glb_bOnline = True Then
            StopDBConn()
        End If

    End Sub

    Public Sub Baslik_Online(ByVal FormMe As System.Windows.Forms.Form)

        If glb_bOnline = True Then
            ' The prefix is added on every call, so calling this twice on the same form doubles
            ' it.
            FormMe.Text = "[On] " & FormMe.Text
        End If

    End Sub

    ''' <summary>
    ''' Pair with Cursor_Finish: this shows the wait cursor, and Cursor_Finish restores the default
    ''' cursor and hides it.
    ''' </summary>
    Public Sub Cursor_Start()

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        System.Windows.Forms.Cursor.Show()

    End Sub

    Public Sub Cursor_Finish()

        System.Windows.Forms.Cursor.Current = Cursors.Default

        System.Windows.Forms.Cursor.Hide()

    End Sub

End Module
