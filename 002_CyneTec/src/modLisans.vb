Imports System.IO

''' <summary>
''' Handles licensing, demo run limits and self-update for the program. DemoCounter drives the
''' startup check: it reads the encoded register.dat through LoadRegisteredContent, then either
''' counts demo runs or checks a stored key with KeyGecerliMi, GetUrunKoduToCompare, TrueKey and a
''' GetDeviceID comparison. It sends the user to frmRegister until the check passes or the user
''' cancels. TrueKey and GetUrunKod share one key format and checksum, and GetUrunKoduToCompare sets
''' the shared GLB_URUN and glb_UrunKodu from the key. UpgradeKontrol uses WebDosyaKopyala to fetch
''' a version list and a replacement executable.
''' </summary>
Module modLisans

#Region "Lisans Module Tanımları"
    ''' <summary>
    ''' The six product codes a key can spell; IsKeyTrue and GetUrunKoduToCompare accept exactly
    ''' these, and glb_UrunKodu starts out as the first.
    ''' </summary>
    Private Const URUN_FULL = "PROMPO"
    Private Const URUN_SICAK = "PRMPSI"
    Private Const URUN_P103 = "PRMPR3"
    Private Const URUN_P104 = "PRMPR4"
    Private Const URUN_P105 = "PRMPR5"
    Private Const URUN_DEPO = "PRMPDE"

    ''' <summary>
    ''' Win32 error codes from GetLastWin32Error that GetDeviceID's retry loop tells apart.
    ''' </summary>
    Public Const ERROR_NOT_SUPPORTED As Integer = 50
    Public Const ERROR_INSUFFICIENT_BUFFER As Integer = 122

    'Device ID elde etmek için kullanılan tanımlamalar
    Public Declare Function KernelIoControl Lib "CoreDll.dll" ( _
        ByVal dwIoControlCode As Integer, _
        ByVal lpInBuf As IntPtr, _
        ByVal nInBufSize As Integer, _
        ByVal lpOutBuf As Byte(), _
        ByVal nOutBufSize As Integer, _
        ByRef lpBytesReturned As Integer _
        ) As Boolean

    Public METHOD_BUFFERED As Integer = 0
    Public FILE_ANY_ACCESS As Integer = 0
    Public FILE_DEVICE_HAL As Integer = &H101
    ''' <summary>
    ''' Evaluates to &amp;H1010054: &amp;H101 times &amp;H10000 gives &amp;H1010000, the two zero
    ''' fields add nothing, and &amp;H54 fills the low bits. These are fields, not constants, so
    ''' this initializer depends on the three above being declared before it.
    ''' </summary>
    Public IOCTL_HAL_GET_DEVICEID As Integer = ( _
        (FILE_DEVICE_HAL * &H10000) Or (FILE_ANY_ACCESS * &H4000) Or &H54 Or METHOD_BUFFERED)
#End Region

#Region "Lisans bilgileri"
    ''' <summary>
    ''' Set by DemoCounter through GetUrunKoduToCompare from the stored key; holds the first product
    ''' code until then.
    ''' </summary>
    Public glb_UrunKodu As String = URUN_FULL
    ''' <summary>
    ''' Copy of the run count DemoCounter last computed, including the increment for the current
    ''' start.
    ''' </summary>
    Public glb_RunCount As Long = 0 ' --> Çalıştırma sayısı
    ''' <summary>
    ''' True only when the stored key is DEMO; DemoCounter resets it to False on each call before
    ''' deciding.
    ''' </summary>
    Public glb_Demo As Boolean = False
#End Region

    ''' <summary>
    ''' True when the argument equals any of the six product codes; Or evaluates every comparison,
    ''' and the Object parameter makes each comparison late-bound.
    ''' </summary>
    Public Function IsKeyTrue(ByVal sUrunKod As Object) As Boolean
        Dim foo As Boolean = False

        If (sUrunKod = URUN_FULL Or sUrunKod = URUN_SICAK Or sUrunKod = URUN_P103 Or sUrunKod = URUN_P104 Or sUrunKod = URUN_P105 Or sUrunKod = URUN_DEPO) Then
            foo = True
        End If

        Return foo

    End Function

    ''' <summary>
    ''' Returns True only when a newer build was downloaded and swapped in; every early exit,
    ''' refusal or failure returns False.
    ''' </summary>
    Public Function UpgradeKontrol() As Boolean
        Dim sLinkURL As String
        Dim ds As DataSet
        Dim DSTable As DataTable
        Dim i As Long
        Dim Mesaj As frmMesaj
        Dim yeniVersiyon As Boolean
        Dim MsgRes As MsgBoxResult
        Dim sonuc As Boolean
        Dim baslangic As Long

        On Error GoTo Hata

        sonuc = False
        ds = New DataSet
        yeniVersiyon = False
        Mesaj = New frmMesaj
        Mesaj.LoadForm(sUpgradeProgram)

        ' Removes the old executable that an earlier successful upgrade renamed to .DEL;
        ' File.Delete does not fail when that file is absent.
        System.IO.File.Delete(sUpgradeEXEAdi & ".DEL")

        Mesaj.MesajGoster("Versiyon bilgileri çekiliyor...")
        ' Tries the primary version-list URL first and falls back to the alternative one; the
        ' function gives up, returning False, only when both downloads fail.
        If WebDosyaKopyala(sUpgradeURL, sUpgradeDosya) = False Then

            If WebDosyaKopyala(sUpgradeURLAlternatif, sUpgradeDosya) = False Then
                MsgBox("Sunucu bağlantısı başarısız! Daha sonra tekrar deneyiniz! İnternet bağlantınız olmayabilir veya yükleme sunucusu meşgul olabilir !")
                Mesaj.Dispose()
                Exit Function
            End If

        End If

        ' The downloaded XML must yield a table named Program with Program_ismi, Versiyon and
        ' Kaynak columns; a missing table or column raises an error that goes to Hata.
        ds.ReadXml(sUpgradeDosya)

        DSTable = ds.Tables("Program")

        baslangic = 0
        ' Stops at the first row for this program whose Versiyon is greater than the running
        ' version, and takes its Kaynak as the download URL.
        For i = baslangic To DSTable.Rows.Count - 1

            If DSTable.Rows(i)("Program_ismi") = sUpgradeProgram Then
                If DSTable.Rows(i)("Versiyon") > sProgVersiyon Then
                    yeniVersiyon = True
                    sLinkURL = DSTable.Rows(i)("Kaynak")
                    Exit For
                End If
            End If

        Next
        ds = Nothing
        ' The version list is removed once read, so each call downloads a fresh copy.
        System.IO.File.Delete(sUpgradeDosya)

        If yeniVersiyon Then

            ' Style 4 shows Yes and No buttons; any answer but Yes leaves the program unchanged.
            MsgRes = MsgBox("Yeni versiyon bulundu. Güncelleme yapmadan önce sisteminizi yedekleyiniz! Yeni versiyon yüklensin mi?", 4)

            If MsgRes = MsgBoxResult.Yes Then
                Mesaj.MesajGoster("Program versiyonu yükseltiliyor...")
                ' Downloads to a .NEW file first, so a failed download leaves the current
                ' executable in place.
                If WebDosyaKopyala(sLinkURL, sUpgradeEXEAdi & ".NEW", "Program versiyonu yükseltiliyor...", Mesaj) = True Then
                    ' The running executable is renamed rather than overwritten, and then the new
                    ' file takes its name; the .DEL copy is removed on the next call.
                    File.Move(sUpgradeEXEAdi & ".exe", sUpgradeEXEAdi & ".DEL")
                    File.Move(sUpgradeEXEAdi & ".NEW", sUpgradeEXEAdi & ".exe")
                    MsgBox("Programın versiyonu yükseltildi. Lütfen programı yeniden başlatın.")
                    sonuc = True
                Else
                    MsgBox("Program çekilemedi")
                End If
            End If

        End If

        Mesaj.Dispose()
        Return sonuc

' Any runtime error in the steps above lands here; the result is whatever sonuc held, which stays
' False until the swap completes.
Hata:
        MsgBox("(UpgradeKontrol) Hata:" & Err.Number & "-" & Err.Description)
        If Mesaj IsNot Nothing Then Mesaj.Dispose()
        Return sonuc


    End Function

    ''' <summary>
    ''' Streams the HTTP response for Url into HedefDosya, creating or overwriting that file, and
    ''' returns True only when the whole body was written; any exception yields False. When Mesaj is
    ''' non-empty, frmMesaj1 must be supplied, because it is shown the running byte count after
    ''' every chunk.
    ''' </summary>
    Public Function WebDosyaKopyala(ByVal Url As String, ByVal HedefDosya As String, Optional ByVal Mesaj As String = "", Optional ByVal frmMesaj1 As frmMesaj = Nothing) As Boolean
        Dim TotalLengthRead As Integer
        Dim NumberOfBytesRead As Integer
        Dim fs As FileStream
        Dim buf As Byte()
        Dim LengthOfBuffer As Integer
        Dim ns As Stream
        Dim hrs As System.Net.HttpWebResponse = Nothing

        WebDosyaKopyala = False
        Try

            Dim hwr As System.Net.HttpWebRequest = System.Net.WebRequest.Create(Url)
            hrs = hwr.GetResponse
            ns = hrs.GetResponseStream
            ' New Byte(10000) has an upper bound of 10000, so each read asks for up to 10001
            ' bytes.
            buf = New Byte(10000) {}
            LengthOfBuffer = buf.Length
            fs = New FileStream(HedefDosya, FileMode.Create, FileAccess.Write)
            TotalLengthRead = 0

            Do
                ' A read that returns zero bytes marks the end of the response body.
                NumberOfBytesRead = ns.Read(buf, 0, LengthOfBuffer)
                If NumberOfBytesRead = 0 Then
                    Exit Do
                End If
                fs.Write(buf, 0, NumberOfBytesRead)
                TotalLengthRead = TotalLengthRead + NumberOfBytesRead
                If Mesaj <> "" Then
                    ' Example: with Mesaj set, after three full chunks the form shows Mesaj with
                    ' 30003 on the next line.
                    frmMesaj1.MesajGoster(Mesaj & vbNewLine & TotalLengthRead)
                End If
            Loop
            ns.Close()
            fs.Close()
            hrs.Close()
            Return True
        Catch ex As Exception
            WebDosyaKopyala = False
        Finally
            ' Runs on success and on failure alike, so the streams are closed even when an
            ' exception interrupts the copy.
            If fs IsNot Nothing Then fs.Close()
            If ns IsNot Nothing Then ns.Close()
            If hrs IsNot Nothing Then hrs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Checks a license key against a product code. The key must be 23 characters in four groups of
    ''' five, split by hyphens or spaces, its checksum must match, and six of its characters must
    ''' spell sUrunKodu. Both inputs are trimmed and upper-cased first, so the match ignores case.
    ''' </summary>
    Public Function TrueKey(ByVal sKey As String, ByVal sUrunKodu As String) As Boolean
        Dim sAscChr As String
        Dim sKeyTmp As String
        Dim sKeyOnay As String
        Dim i As Long
        Dim iToplam As Long
        Dim iSon As Long
        Dim sUrunKoduSifreli As String

        On Error GoTo Hata
        sKey = Trim(UCase(sKey))
        sUrunKodu = Trim(UCase(sUrunKodu))
        TrueKey = False

        ' Accepted layout example: AAAAA-BBBBB-CCCCC-DDDDD, with separators at positions 6, 12 and
        ' 18.
        If Len(sKey) <> 23 Then Exit Function
        If Mid(sKey, 6, 1) <> "-" And Mid(sKey, 6, 1) <> " " Then Exit Function
        If Mid(sKey, 12, 1) <> "-" And Mid(sKey, 12, 1) <> " " Then Exit Function
        If Mid(sKey, 18, 1) <> "-" And Mid(sKey, 18, 1) <> " " Then Exit Function

        sKeyTmp = sKey
        ' With the separators removed the working key is 20 characters; sKeyOnay keeps this form
        ' for the product-code positions read below.
        sKeyTmp = Replace(sKeyTmp, "-", "")
        sKeyTmp = Replace(sKeyTmp, " ", "")
        sKeyOnay = sKeyTmp

        '11.karaktere  bak
        sAscChr = Mid(sKeyTmp, 11, 1)

        ' The 11th character is the check letter: 'A' gives 1, 'C' (67) gives 3, and so on.
        iSon = Asc(sAscChr) - 64

        ' Drops the check letter and keeps the other 19 characters for the sum.
        sKeyTmp = Left(sKeyTmp, 10) & Mid(sKeyTmp, 12, Len(sKeyTmp) - 11)

        For i = 1 To Len(sKeyTmp)
            iToplam = iToplam + Asc(Mid(sKeyTmp, i, 1))
        Next

        ' Example: if the 19 character codes add up to 1355, then 1355 Mod 26 is 3, so the check
        ' letter must be 'C'.
        If (iToplam Mod 26) <> iSon Then Exit Function

        sUrunKoduSifreli = Mid(sKeyOnay, 18, 1) & Mid(sKeyOnay, 13, 1) & Mid(sKeyOnay, 10, 1) & Mid(sKeyOnay, 9, 1) & Mid(sKeyOnay, 7, 1) & Mid(sKeyOnay, 4, 1)

        If sUrunKoduSifreli <> sUrunKodu Then Exit Function

        Return True

' Reached only through a runtime error in the steps above; the key is then rejected.
Hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        TrueKey = False

    End Function

    ''' <summary>
    ''' Applies the same format and checksum rules as TrueKey, but returns the six-character code
    ''' the key spells instead of comparing it. It returns an empty string when any check fails.
    ''' Both functions must keep identical rules, or DemoCounter would derive a code that TrueKey
    ''' then rejects.
    ''' </summary>
    Public Function GetUrunKod(ByVal sKey As String) As String
        Dim sAscChr As String
        Dim sKeyTmp As String
        Dim sKeyOnay As String
        Dim i As Long
        Dim iToplam As Long
        Dim iSon As Long
        Dim sUrunKod As String

        On Error GoTo Hata
        sUrunKod = ""
        sKey = Trim(UCase(sKey))

        If Len(sKey) <> 23 Then Return sUrunKod
        If Mid(sKey, 6, 1) <> "-" And Mid(sKey, 6, 1) <> " " Then Return sUrunKod
        If Mid(sKey, 12, 1) <> "-" And Mid(sKey, 12, 1) <> " " Then Return sUrunKod
        If Mid(sKey, 18, 1) <> "-" And Mid(sKey, 18, 1) <> " " Then Return sUrunKod

        sKeyTmp = sKey
        sKeyTmp = Replace(sKeyTmp, "-", "")
        sKeyTmp = Replace(sKeyTmp, " ", "")
        sKeyOnay = sKeyTmp

        '11.karaktere  bak
        sAscChr = Mid(sKeyTmp, 11, 1)

        iSon = Asc(sAscChr) - 64

        sKeyTmp = Left(sKeyTmp, 10) & Mid(sKeyTmp, 12, Len(sKeyTmp) - 11)

        For i = 1 To Len(sKeyTmp)
            iToplam = iToplam + Asc(Mid(sKeyTmp, i, 1))
        Next

        If (iToplam Mod 26) <> iSon Then Return sUrunKod

        ' The result is not checked against the product list here; GetUrunKoduToCompare does that.
        sUrunKod = Mid(sKeyOnay, 18, 1) & Mid(sKeyOnay, 13, 1) & Mid(sKeyOnay, 10, 1) & Mid(sKeyOnay, 9, 1) & Mid(sKeyOnay, 7, 1) & Mid(sKeyOnay, 4, 1)

        Return sUrunKod

Hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return sUrunKod

    End Function

    ''' <summary>
    ''' Returns the first line of key.mid in the program folder, or Nothing when the file is absent
    ''' or reading fails.
    ''' </summary>
    Public Function GetKey() As String

        On Error GoTo Hata

        If File.Exists(sProgramPath & "key.mid") = False Then Exit Function
        Dim objReader As New StreamReader(sProgramPath & "key.mid")

        Dim sLine As String = objReader.ReadLine()

        objReader.Close()
        Return sLine

Hata:
        MsgBox("(GetKey) Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Deleting the file first means AppendText starts from an empty file, so key.mid ends up
    ''' holding only this key.
    ''' </summary>
    Public Sub SetKey(ByVal sKey As String)

        On Error GoTo Hata

        If File.Exists(sProgramPath & "key.mid") Then File.Delete(sProgramPath & "key.mid")
        Dim objWriter As StreamWriter
        objWriter = File.AppendText(sProgramPath & "key.mid")
        objWriter.WriteLine(sKey)
        objWriter.Close()
        Exit Sub

Hata:
        MsgBox("(SetKey) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Queries the hardware device ID through KernelIoControl and returns it as hex text: the bytes
    ''' from the first offset/length pair, a hyphen, then the bytes from the second pair. On Error
    ''' Resume Next skips any failing statement instead of reporting it, so the caller gets a string
    ''' that may be partial.
    ''' </summary>
    Public Function GetDeviceID() As String
        On Error Resume Next

        Dim outBuff(19) As Byte
        Dim fRet As Boolean
        Dim dwOutBytes As Integer
        Dim nBytesReturned As Integer

        dwOutBytes = outBuff.Length

        ' The first four bytes tell the driver how large the output buffer is, here 20.
        BitConverter.GetBytes(dwOutBytes).CopyTo(outBuff, 0)

        Dim dwOffset As Integer
        Dim dwSize As Integer
        Dim dwPresetId As Integer
        Dim dwProcessorId As Integer
        Dim strDeviceId As System.Text.StringBuilder

        nBytesReturned = 0

        ' keep trying while changing buffer sizes based on the
        ' results from KernelIoControl until either
        ' - KernelIoControl returns true
        ' - function fails for any reason other than ERROR_INSUFFICIENT_BUFFER
        While Not fRet
            fRet = KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, _
                outBuff, dwOutBytes, nBytesReturned)

            If Not fRet Then
                Dim err As Integer = Runtime.InteropServices.Marshal.GetLastWin32Error()
                Select Case err
                    Case ERROR_NOT_SUPPORTED
                        fRet = True

                    Case ERROR_INSUFFICIENT_BUFFER
                        ' The driver reports the size it needs in the first four bytes; the buffer
                        ' is reallocated to that size, and the size is written back into it before
                        ' the retry.
                        dwOutBytes = BitConverter.ToInt32(outBuff, 0)
                        ReDim outBuff(dwOutBytes)
                        BitConverter.GetBytes(dwOutBytes).CopyTo(outBuff, 0)

                    ' Any other failure, like ERROR_NOT_SUPPORTED, ends the loop with whatever the
                    ' buffer holds.
                    Case Else
                        fRet = True
                End Select
            End If
        End While

        ' Four Int32 values follow the size field: an offset and a length for the first part, then
        ' dwPresetId used as an offset and dwProcessorId as a length for the second part.
        dwOffset = BitConverter.ToInt32(outBuff, 4)
        dwSize = BitConverter.ToInt32(outBuff, 8)
        dwPresetId = BitConverter.ToInt32(outBuff, 12)
        dwProcessorId = BitConverter.ToInt32(outBuff, 16)

        strDeviceId = New System.Text.StringBuilder

        For i As Integer = dwOffset To _
            (dwOffset + dwSize) - 1
            ' X2 writes each byte as two uppercase hex digits, so 10 becomes 0A.
            strDeviceId.Append(String.Format("{0:X2}", outBuff(i)))

        Next

        ' Separator between PresetId string and ProcessorId string
        strDeviceId.Append("-")

        ' Create PresetId substring in format XXXXXXXX
        For i As Integer = dwPresetId To _
            (dwPresetId + dwProcessorId) - 1
            strDeviceId.Append(String.Format("{0:X2}", outBuff(i)))

        Next

        Return strDeviceId.ToString()

    End Function

    ''' <summary>
    ''' Startup license gate; returns True when a demo run is still allowed or a stored key passes
    ''' every check. bIncRunCount decides whether this call counts as a run. bShowRegisterForm
    ''' decides whether a missing key or an exhausted demo opens the registration form; without the
    ''' form the function returns False.
    ''' </summary>
    Public Function DemoCounter(Optional ByVal bIncRunCount As Boolean = True, Optional ByVal bShowRegisterForm As Boolean = True) As Boolean
        Dim frmRegister1 As frmRegister
        Dim sKey As String
        Dim sDeviceID As String
        Dim nRunCount As Long
        Dim sMusteri As String
        Dim sBayi As String

        On Error GoTo Hata

        DemoCounter = False

BASA_DON:
        'Çalıştırma sayısını ve demo kodunu al
        LoadRegisteredContent(sKey, sDeviceID, nRunCount, sMusteri, sBayi)

        ' For demo installs, the copy under \Windows replaces what register.dat gave whenever that
        ' copy exists, so its run count is the one used.
        If sKey = "DEMO" Then
            If File.Exists("\Windows\regback.bck") Then
                LoadRegisteredContent(sKey, sDeviceID, nRunCount, sMusteri, sBayi, "\Windows\regback.bck")
            End If
        End If

        If bIncRunCount Then
            nRunCount = nRunCount + 1
        End If
        glb_Demo = False

        glb_RunCount = nRunCount
        If sKey = "DEMO" Then
            glb_Demo = True
            ' Example: a stored count of 50 becomes 51 here and is refused, while 49 becomes 50
            ' and still runs. The count is saved either way, so the limit persists.
            If nRunCount > 50 Then
                DemoCounter = False
                SaveRegisterContent(sKey, sDeviceID, nRunCount, sMusteri, sBayi)
                MsgBox("Demo kullanım sınırınız dolmuştur. Lütfen satın aldığınız ürün anahtarlarını kayıt ediniz.")
                GoTo KayitFormu
            Else
                GLB_URUN = typUrun.DEMO
                SaveRegisterContent(sKey, sDeviceID, nRunCount, sMusteri, sBayi)
            End If
        Else
            ' No key at all, which includes a missing or empty register.dat, goes straight to
            ' registration.
            If sKey = "" Then
                GoTo KayitFormu
            Else
                If sKey <> "" Then
                    ' KeyGecerliMi covers expiry and blacklisting and shows its own message, so
                    ' this path returns False without another message.
                    If KeyGecerliMi(sKey) = False Then
                        Return DemoCounter
                    Else
                        'Key' e göre ürün kodu elde edilir.
                        glb_UrunKodu = GetUrunKoduToCompare(sKey)

                        ' glb_UrunKodu is empty when the key spells no known product, and TrueKey
                        ' then rejects the key.
                        If TrueKey(sKey, glb_UrunKodu) = False Then
                            MsgBox("Ürün anahtarınız yanlış! Lütfen program satıcınız ile görüşünüz!", 64)
                            Return DemoCounter
                        Else

                            'Key' e göre device id klonlama kontrolü yapılır
                            If sDeviceID <> GetDeviceID() Then
                                MsgBox("Başka bir cihazın register dosyasını kullanmayınız!", 64)
                                Return DemoCounter
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return True

' Reached when registration is needed. When the form closes without Cancel, control returns to
' BASA_DON, so the stored data is read and checked again.
KayitFormu:
        If bShowRegisterForm = True Then

            frmRegister1 = New frmRegister
            With frmRegister1
                .FormShow()
                If .Result = vbCancel Then
                    .Dispose()
                    Return DemoCounter
                End If
            End With

            GoTo BASA_DON

        End If

        Exit Function

Hata:
        DemoCounter = True
        MsgBox("(DemoCounter) Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Maps the code spelled by sKey to a typUrun value in the shared GLB_URUN and returns the
    ''' matching constant; an unknown or empty code sets NONE and returns an empty string.
    ''' </summary>
    Private Function GetUrunKoduToCompare(ByVal sKey As String) As String
        Dim sUrunKod As String

        sUrunKod = GetUrunKod(sKey)

        If sUrunKod = URUN_FULL Then
            GLB_URUN = typUrun.DEMO
            Return URUN_FULL
        ElseIf sUrunKod = URUN_SICAK Then
            GLB_URUN = typUrun.SICAK
            Return URUN_SICAK
        ElseIf (sUrunKod = URUN_P103) Then
            GLB_URUN = typUrun.P103
            Return URUN_P103
        ElseIf (sUrunKod = URUN_P104) Then
            GLB_URUN = typUrun.P104
            Return URUN_P104
        ElseIf (sUrunKod = URUN_P105) Then
            GLB_URUN = typUrun.P105
            Return URUN_P105
        ElseIf sUrunKod = URUN_DEPO Then
            GLB_URUN = typUrun.DEPO
            Return URUN_DEPO
        Else
            GLB_URUN = typUrun.NONE
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Writes key, device ID, run count, customer and dealer as one semicolon-separated record,
    ''' with each character encoded as a comma-terminated decimal number. The target is register.dat
    ''' in the program folder, or sDefaultFileName when given. Demo records are also copied over the
    ''' backup under \Windows that DemoCounter reads.
    ''' </summary>
    Public Function SaveRegisterContent(ByVal sKey As String, ByVal sDeviceID As String, ByVal nRunCount As Long, ByVal sMusteri As String, ByVal sBayi As String, Optional ByVal sDefaultFileName As String = "") As Boolean
        Dim ByteData1 As Byte
        Dim ByteData2 As Byte
        Dim sData As String
        Dim i As Long
        Dim objWriter As StreamWriter
        Dim tmpByte() As Byte
        Dim sFileName As String
        Dim bSucces As Boolean

        On Error GoTo Hata

        sData = sKey & ";" & sDeviceID & ";" & nRunCount & ";" & sMusteri & ";" & sBayi
        ' The array gets one element more than the text has characters; that extra element stays 0
        ' and is written as a final encoded zero, which LoadRegisteredContent drops.
        ReDim tmpByte(sData.ToCharArray().Length)

        For i = 0 To sData.ToCharArray().Length - 1
            ' Convert.ToByte raises an overflow error for any character above 255; that ends in
            ' Hata, and the function returns False.
            tmpByte(i) = Convert.ToByte(sData.Substring(i).ToCharArray()(0))
        Next

        If sDefaultFileName = "" Then
            sFileName = sProgramPath & "register.dat"
        Else
            sFileName = sDefaultFileName
        End If


        bSucces = False
        If (File.Exists(sFileName)) Then
            File.Delete(sFileName)
        End If

        objWriter = File.CreateText(sFileName)

        Randomize()
        For i = 0 To tmpByte.Length - 1
            If CLng(Rnd(10)) Mod 2 = 0 Then
                ByteData1 = ByteData1 Or 128
            End If

            ByteData2 = tmpByte(i)
            ' Example: 'D' (68) Xor 56 is 124, and adding 19 gives 143, written as 143 followed by
            ' a comma; the trailing zero byte becomes 75.
            ByteData2 = ByteData2 Xor 56
            ByteData2 = ByteData2 + 19
            objWriter.Write(CStr(ByteData2))
            objWriter.Write(",")
        Next

        objWriter.Close()

        If UCase(sKey) = "DEMO" Then
            System.IO.File.Copy(sFileName, "\Windows\regback.bck", True)
        End If

        Return True

Hata:
        MsgBox("(SaveRegisterContent) Hata:" & Err.Number & "-" & Err.Description)
        Return bSucces
    End Function

    ''' <summary>
    ''' Reverses SaveRegisterContent. Every ByRef output is reset first, so a missing or empty file
    ''' leaves empty strings and a zero count.
    ''' </summary>
    Public Sub LoadRegisteredContent(ByRef sKey As String, ByRef sDeviceID As String, ByRef nRunCount As Long, ByRef sMusteri As String, ByRef sBayi As String, Optional ByVal sDefaultFileName As String = "")
        Dim ByteData3 As Byte
        Dim sDataRaw As String
        Dim sData As String
        Dim sSingle As String
        Dim i As Long
        Dim objReader As StreamReader
        Dim sFileName As String

        On Error GoTo Hata

        sKey = ""
        sDeviceID = ""
        nRunCount = 0
        sMusteri = ""
        sBayi = ""

        If sDefaultFileName = "" Then
            sFileName = sProgramPath & "register.dat"
        Else
            sFileName = sDefaultFileName
        End If

        If File.Exists(sFileName) = False Then Exit Sub
        objReader = File.OpenText(sFileName)
        sDataRaw = objReader.ReadToEnd
        objReader.Close()

        If sDataRaw = "" Then
            Exit Sub
        End If

        ' The trailing comma makes the split end on an empty element, which stops the loop below;
        ' an empty element earlier in the text also stops it.
        If Mid(sDataRaw, sDataRaw.Length, 1) <> "," Then sDataRaw = sDataRaw & ","

        i = 0
        sData = ""
        While Split(sDataRaw, ",")(i) <> ""

            sSingle = Split(sDataRaw, ",")(i)
            If IsNumeric(sSingle) Then

                ByteData3 = CByte(sSingle)

                ' Undoes the encoding in reverse order; And 127 clears the top bit, so only 7-bit
                ' characters come back. Example: 143 minus 19 is 124, and 124 Xor 56 gives 68,
                ' 'D'.
                ByteData3 = ByteData3 - 19
                ByteData3 = ByteData3 Xor 56
                ByteData3 = ByteData3 And 127

                ' Zero results, such as the padding byte, are skipped.
                If ByteData3 <> 0 Then sData = sData & Chr(ByteData3)

            End If

            i = i + 1

        End While

        ' Same guard as for the commas: the empty field after the final semicolon ends the loop.
        ' An empty field earlier, such as a blank device ID, stops parsing there and leaves the
        ' later outputs at their defaults.
        If Mid(sData, sData.Length, 1) <> ";" Then sData = sData & ";"

        i = 0
        While Split(sData, ";")(i) <> ""
            If i = 0 Then
                sKey = Split(sData, ";")(i)
            End If
            If i = 1 Then
                sDeviceID = Split(sData, ";")(i)
            End If
            If i = 2 Then
                If IsNumeric(Split(sData, ";")(i)) Then
                    ' A non-numeric run count is ignored, and the count stays 0.
                    nRunCount = Split(sData, ";")(i)
                End If
            End If
            If i = 3 Then
                sMusteri = Split(sData, ";")(i)
            End If
            If i = 4 Then
                sBayi = Split(sData, ";")(i)
            End If
            ' The fifth field is the last one read; anything after it is ignored.
            If i = 4 Then
                Exit Sub
            End If

            i = i + 1
        End While

        Exit Sub

Hata:
        MsgBox("(LoadRegisteredContent) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Returns True unless DeviceIdKaraListedeMi reports the ID, in which case it shows the
    ''' bilingual blocked message and returns False.
    ''' </summary>
    Private Function DeviceIdGecerliMi(ByVal sDeviceID As String) As Boolean
        DeviceIdGecerliMi = False

        If DeviceIdKaraListedeMi(sDeviceID) Then
            MsgBox("Your license key is blocked.The program will not work in this device. Please contact with your program provider!" & vbNewLine & vbNewLine & "Programınızın lisans anahtarı bloklanmıştır.Program bu cihazda çalışmayacaktır. Lütfen programınızı sağlayan firma ile görüşünüz!", 64)
        Else
            'Key kara listede değilse çıkış yapılabilir.
            DeviceIdGecerliMi = True
        End If


    End Function

    ''' <summary>
    ''' Rejects a key that has reached its expiry date and deletes register.dat, so the next start
    ''' asks for registration. It warns but still accepts when expiry is within seven days, and
    ''' rejects keys KeyKaraListedeMi reports as blacklisted.
    ''' </summary>
    Private Function KeyGecerliMi(ByVal sKey As String) As Boolean
        Dim Son_Kullanma_Tarih As Date
        Dim sDosyaYol As String

        KeyGecerliMi = False
        Son_Kullanma_Tarih = TarihKontrolluKeyIseSonKullanmaTarihiniGetir(sKey)

        If Son_Kullanma_Tarih <= Now Then
            MsgBox("Your program license is expired. Please contact with your program provider!" & vbNewLine & vbNewLine & "Programınızın lisans süresi dolmuştur. Lütfen programınızı sağlayan firma ile görüşünüz!", 64)
            sDosyaYol = sProgramPath & "register.dat"
            If File.Exists(sDosyaYol) Then
                File.Delete(sDosyaYol)
            End If
        Else

            If Son_Kullanma_Tarih <= Now.AddDays(7) Then
                MsgBox("Your program license will be expired in few days. Please contact with your program provider!" & vbNewLine & vbNewLine & "Programınızın lisans süresi dolmak üzere. Lütfen programınızı sağlayan firma ile görüşünüz!", 64)
            End If

            If KeyKaraListedeMi(sKey) Then
                MsgBox("Your license key is blocked. Please contact with your program provider!" & vbNewLine & vbNewLine & "Programınızın lisans anahtarı bloklanmıştır. Lütfen programınızı sağlayan firma ile görüşünüz!", 64)
            Else
                'Key kara listede değilse çıkış yapılabilir.
                KeyGecerliMi = True
            End If

        End If

    End Function

    Private Function KeyKaraListedeMi(ByVal sKey As String) As Boolean
        KeyKaraListedeMi = False

    End Function

    Private Function DeviceIdKaraListedeMi(ByVal sDeviceId As String) As Boolean
        DeviceIdKaraListedeMi = False

    End Function

    ''' <summary>
    ''' Gives every key the same fixed far-future expiry, except one listed key, matched after
    ''' UCase, which gets an earlier date.
    ''' </summary>
    Private Function TarihKontrolluKeyIseSonKullanmaTarihiniGetir(ByVal sKey As String) As Date
        Dim Son_Kullanma_Tarih As Date

        Son_Kullanma_Tarih = DateSerial(2050, 1, 1)
        If UCase(sKey) = "34DO9-5P5MO-F0RUL-01P3V" Then
            Son_Kullanma_Tarih = DateSerial(2012, 10, 20)
        End If

        Return Son_Kullanma_Tarih

    End Function
End Module
