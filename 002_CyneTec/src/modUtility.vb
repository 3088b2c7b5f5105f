' Collects helpers used across the program: XML file input and output for DataSet and DataTable,
' compacting or repairing the local SQL Server CE database file, spelling an amount out in Turkish
' words with currency names, re-encoding Turkish letters, and downloading printer design XML from
' the server table tbPrb_MobileReport into files under sProgramPath. CompactDatabase closes the
' shared dbConnCE connection, lets DBServis replace the sLocalDB file, then reopens it through
' ConnectSQLCe, so the file swap happens while that connection is closed. YaziTura builds its text
' from Yuzler, Onlar, Birler and Desimal, one digit or group name at a time. The printer design
' routines open dbConn through StartDBConn only when it is not already open and call StopDBConn
' only in that case. They also record each download's edit time, so later runs fetch only rows
' edited since then.
Imports System.Data.SqlClient

Module modUtility
    ''' <summary>
    ''' Windows CE power status entry points in coredll, declared for callers elsewhere; fUpdate
    ''' asks the system for fresh readings instead of cached ones, and the UInt32 result is the
    ''' call's success flag.
    ''' </summary>
    Public Declare Function GetSystemPowerStatusEx Lib "coredll" Alias "GetSystemPowerStatusEx" _
      (ByVal lpSystemPowerStatus As SYSTEM_POWER_STATUS_EX, _
    ByVal fUpdate As Boolean) As UInt32
    ''' <summary>
    ''' The "2" variant also takes dwLen, the size of the structure being filled, and returns the
    ''' number of bytes written.
    ''' </summary>
    Public Declare Function GetSystemPowerStatusEx2 Lib "coredll" Alias "GetSystemPowerStatusEx2" _
     (ByVal lpSystemPowerStatus As SYSTEM_POWER_STATUS_EX2, _
    ByVal dwLen As UInt32, ByVal fUpdate As Boolean) As UInt32

    ''' <summary>
    ''' Edits text through the frmTurkceKlavye dialog and returns whatever the form exposes after it
    ''' closes, so the caller always gets a string back even if the user changed nothing.
    ''' </summary>
    Public Function LoadKeyboard(ByVal Strx As String) As String
        Dim oTurkceKlavye As New frmTurkceKlavye

        With oTurkceKlavye
            ' The starting text must be set before ShowDialog, because the dialog blocks until it
            ' closes and is only read afterwards.
            .sSetText = Strx
            .ShowDialog()
            ' The result is read before Dispose, since the form's properties are taken from the
            ' live instance.
            LoadKeyboard = .sGetText
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the whole DataSet as XML; a Nothing DataSet writes no file at all, so an older file
    ''' with that name stays as it was.
    ''' </summary>
    Public Sub WriteXmlToFile(ByVal thisDataSet As DataSet, ByVal FileName As String)
        Dim writer As IO.FileStream
        If thisDataSet Is Nothing Then
            Exit Sub
        End If
        ' FileMode.Create truncates an existing file, so each call fully replaces the previous
        ' contents rather than appending.
        writer = New IO.FileStream(FileName, IO.FileMode.Create)

        Try
            thisDataSet.WriteXml(writer)
        Finally
            writer.Close()
        End Try

    End Sub
    ''' <summary>
    ''' DataTable overload with the same rules: Nothing means no file, and an existing file is
    ''' overwritten.
    ''' </summary>
    Public Sub WriteXmlToFile(ByVal thisDataTable As DataTable, ByVal FileName As String)
        Dim writer As IO.FileStream
        If thisDataTable Is Nothing Then
            Exit Sub
        End If
        writer = New IO.FileStream(FileName, IO.FileMode.Create)

        Try
            thisDataTable.WriteXml(writer)
        Finally
            writer.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Loads an XML file into a new DataSet and returns only its first table; any further tables
    ''' the XML defines are dropped.
    ''' </summary>
    Public Function ReadXmlFromFile(ByVal xmlFileName As String) As DataTable
        Dim thisDataSet As New DataSet("New DataSet")
        Dim myXmlTextReader As Xml.XmlTextReader
        Dim reader As IO.FileStream
        ' FileMode.Open requires the file to exist, and this line sits outside the Try, so a
        ' missing file raises to the caller before any reader is created.
        reader = New IO.FileStream(xmlFileName, IO.FileMode.Open)
        myXmlTextReader = New Xml.XmlTextReader(reader)
        Try
            thisDataSet.ReadXml(myXmlTextReader)
        Finally
            myXmlTextReader.Close()
        End Try
        ' Tables(0) raises an error when the XML produced no table, for example an empty root
        ' element.
        ReadXmlFromFile = thisDataSet.Tables(0)
    End Function

    ''' <summary>
    ''' Returns True when DBServis succeeded, and False on any error trapped here; bShowError
    ''' controls whether the failure is shown in a MsgBox.
    ''' </summary>
    Public Function CompactDatabase(Optional ByVal sdestination As String = "", Optional ByVal bShowError As Boolean = True) As Boolean
        'True  success
        On Error GoTo L0

        ' The database file cannot be replaced while dbConnCE holds it open, so the connection is
        ' closed before DBServis deletes and moves files.
        dbConnCE.Close()
        ' Pumps the message loop until the state reports Closed, so the file swap never starts on
        ' a connection that is still shutting down.
        Do While dbConnCE.State <> ConnectionState.Closed
            System.Windows.Forms.Application.DoEvents()
        Loop

        ' dbConnCE is reopened whatever DBServis reports, and its result is returned.
        Dim bServis As Boolean = DBServis(sdestination, bShowError)

        ' dbConnCE is replaced with a fresh connection object from ConnectSQLCe rather than
        ' reopening the old one, so other code must use the global, not a saved copy.
        dbConnCE = ConnectSQLCe(sLocalDB)

        Return bServis
L0:

        ' The error path also reconnects, so callers find dbConnCE usable after a failure,
        ' provided ConnectSQLCe itself succeeds.
        Dim bReturnValue As Boolean = False
        dbConnCE = ConnectSQLCe(sLocalDB)
        If bShowError Then MsgBox("Database compact işlemi sırasında hata oluştu. " & Err.Number & "-" & Err.Description)
        Return (bReturnValue)
    End Function

    ''' <summary>
    ''' Compacts, or with bRepair repairs, the sLocalDB file into a new file and then moves that
    ''' file over the original; callers must close any connection to sLocalDB first, as
    ''' CompactDatabase does.
    ''' </summary>
    Public Function DBServis(Optional ByVal sdestination As String = "", Optional ByVal bShowError As Boolean = True, Optional ByVal bRepair As Boolean = False) As Boolean
        'True  success
        DBServis = False

        On Error GoTo L0

        Dim sNewDB As String
        Dim objCompact As System.Data.SqlServerCe.SqlCeEngine
        ' The engine is built on a copy of the path taken now, so the file that is compacted is
        ' the same file that is later deleted and replaced.
        Dim sActualDB As String = sLocalDB
        objCompact = New System.Data.SqlServerCe.SqlCeEngine("Data Source = " & sActualDB)

        ' With no destination the new file is written next to the database as sLocalDB plus
        ' ".tmp"; for a database at \db\app.sdf that is \db\app.sdf.tmp. A given destination is
        ' also moved over the original at the end, so it does not remain as a separate copy.
        If sdestination = "" Then
            sNewDB = sLocalDB & ".tmp"
        Else
            sNewDB = sdestination
        End If


        ' The engine writes a new file at sNewDB, so a leftover from an earlier run is deleted
        ' first.
        If IO.File.Exists(sNewDB) Then
            IO.File.Delete(sNewDB)
        End If

        ' Repair with RecoverCorruptedRows keeps the rows that can still be read, while Compact
        ' copies the database into a compacted file; either way the result goes to sNewDB.
        If bRepair Then
            objCompact.Repair("Data Source = " & sNewDB, System.Data.SqlServerCe.RepairOption.RecoverCorruptedRows)
        Else
            objCompact.Compact("Data Source = " & sNewDB)
        End If

        ' The engine is disposed before the original file is deleted, so it no longer has the
        ' database file open.
        objCompact.Dispose()

        ' The original is deleted before the move because IO.File.Move raises an error when the
        ' target already exists. If the move then fails, only sNewDB holds the data.
        IO.File.Delete(sActualDB)
        IO.File.Move(sNewDB, sActualDB)

        Return (True)

' Errors land here with DBServis still False from its first assignment, so the function reports
' failure; objCompact is Nothing if the engine was never built.
L0:
        If Not objCompact Is Nothing Then objCompact.Dispose()
        If bShowError Then MsgBox("DBServis işlemi sırasında hata oluştu. " & Err.Number & "-" & Err.Description)
        Return (DBServis)
    End Function
    ''' <summary>
    ''' Spells an amount out as upper-case Turkish words: the whole part is followed by
    ''' glb_sNumber2WordParaBirimiAna and the two-digit fraction, rounded, by
    ''' glb_sNumber2WordParaBirimiAlt. Words are joined without spaces.
    ''' </summary>
    Public Function YaziTura(ByVal XRakam) As String
        'Sayi Yaziya cevirir 
        On Error GoTo L0
        On Error Resume Next
        ' Multiplying by 1000 moves three decimals into the integer digits, so the last three
        ' characters of CStr(x) hold the fraction and everything before them holds the whole part;
        ' 12.345 becomes "12345".
        Dim x As Double = CDbl(XRakam) * 1000

        Dim TamK, Ondalik As Double
        Dim tmpMantik As Boolean
        Dim i, j, Uzun, IntDig As Integer
        Dim TamTmp, OndTmp, Metin As String
        TamK = 0
        Ondalik = 0

        ' Three characters or fewer means the amount is below 1, so the whole part is zero; for
        ' 0.45, x is 450.
        If Len(CStr(x)) <= 3 Then
            TamK = 0
        Else
            ' Drops the three fraction digits: "12345" gives TamK = 12.
            TamK = CDbl(Microsoft.VisualBasic.Left(CStr(x), Len(CStr(x)) - 3))
        End If
        ' Rounds to two decimals: the first two fraction digits are kept and bumped by one when
        ' the third is 5 or more. For 12.345 the digits are "34" plus 1, so Ondalik = 35. The
        ' "000" padding keeps small values aligned; 0.05 gives "00050", which yields "05", or 5.
        If CInt(Microsoft.VisualBasic.Right(CStr(x), 1)) >= 5 Then
            Ondalik = CDbl(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right("000" & CStr(x), 3), 2)) + 1
        Else
            Ondalik = CDbl(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right("000" & CStr(x), 3), 2))
        End If
        ' A round-up can reach 100, which carries into the whole part: 0.995 gives x = 995,
        ' Ondalik = 99 + 1 = 100, so Ondalik becomes 0 and TamK becomes 1.
        If Ondalik >= 100 Then
            Ondalik = Ondalik - 100
            TamK = TamK + 1
        End If
        tmpMantik = True

        TamTmp = ""
        OndTmp = ""
        ' Uzun is the digit count of the whole part and selects the spelling path below. IntDig is
        ' the digit count of the fraction (0 to 99); a zero fraction has one digit, and Birler(0)
        ' is empty, so no fraction words are produced.
        Uzun = Len(CStr(TamK))
        IntDig = Len(CStr(Ondalik))
        ' Fraction words use only the tens and ones tables. The last Birler argument is 1, so
        ' Birler never blanks the fraction's "BIR".
        Select Case IntDig
            Case 1
                OndTmp = OndTmp & Birler(Val(Ondalik), 0, IntDig, 1)
            Case 2
                OndTmp = OndTmp & Onlar(Val(Microsoft.VisualBasic.Left(CStr(Ondalik), 1)))
                OndTmp = OndTmp & Birler(Val(Microsoft.VisualBasic.Right(CStr(Ondalik), 1)), 0, IntDig, 1)
        End Select
        ' Whole parts of up to three digits are spelled directly from the digit positions; longer
        ' ones go through the group loop below.
        Select Case Uzun
            Case 1
                TamTmp = TamTmp & Birler(Val(TamK), 0, Uzun, 1)
            Case 2
                TamTmp = TamTmp & Onlar(Val(Microsoft.VisualBasic.Left(CStr(TamK), 1)))
                TamTmp = TamTmp & Birler(Val(Microsoft.VisualBasic.Right(CStr(TamK), 1)), 0, Uzun, 1)

            Case 3
                TamTmp = TamTmp & Yuzler(Val(Microsoft.VisualBasic.Left(CStr(TamK), 1)))
                TamTmp = TamTmp & Onlar(Val(Microsoft.VisualBasic.Mid(CStr(TamK), 2, 1)))
                TamTmp = TamTmp & Birler(Val(Microsoft.VisualBasic.Right(CStr(TamK), 1)), 0, Uzun, 1)

            ' Walks the digits from the left. The hundreds, tens and ones of each three-digit
            ' group are spelled separately, and a group name such as "BIN" or "MILYON" follows
            ' each group's ones digit.
            Case Is > 3
                For i = 0 To Uzun - 1
                    ' j counts the digits from the current one to the right end, including the
                    ' current digit, so j = 1 is the units digit, j = 4 the thousands digit, j = 7
                    ' the millions digit.
                    j = (Uzun - i)
                    ' At a group boundary where all remaining digits are zero, nothing more would
                    ' be added, so the result is returned at once. For 2000000: i=0, j=7 adds
                    ' "IKI" and "MILYON"; at i=1, j=6, Right("2000000", 6) is 0, so "IKIMILYON"
                    ' plus the currency name is returned.
                    If j Mod 3 = 0 And (Val(Microsoft.VisualBasic.Right(CStr(TamK), j))) = 0 Then
                        ' These four returns match the ones after the loop, so an early exit and a
                        ' finished loop format their results the same way.
                        If TamTmp <> "" And OndTmp = "" Then Metin = "" & TamTmp & " " & glb_sNumber2WordParaBirimiAna & "" : Return (Metin)
                        If TamTmp = "" And OndTmp <> "" Then Metin = "" & OndTmp & " " & glb_sNumber2WordParaBirimiAlt & "" : Return (Metin)
                        If TamTmp = "" And OndTmp = "" Then Metin = "SIFIR " & glb_sNumber2WordParaBirimiAna & "" : Return (Metin)
                        If TamTmp <> "" And OndTmp <> "" Then Metin = "" & TamTmp & " " & glb_sNumber2WordParaBirimiAna & " , " & OndTmp & " " & glb_sNumber2WordParaBirimiAlt & "" : Return (Metin)
                    Else
                        ' j Mod 3 tells which place the digit holds within its group: 0 is
                        ' hundreds, 2 is tens, 1 is ones. Only positions up to 15 are listed, so
                        ' digits further left add no words.
                        Select Case j
                            Case 3, 6, 9, 12, 15
                                TamTmp = TamTmp & Yuzler(Val(Microsoft.VisualBasic.Mid(CStr(TamK), i + 1, 1)))
                            Case 2, 5, 8, 11, 14
                                TamTmp = TamTmp & Onlar(Val(Microsoft.VisualBasic.Mid(CStr(TamK), i + 1, 1)))
                            Case 1, 4, 7, 10, 13
                                TamTmp = TamTmp & Birler(Val(Microsoft.VisualBasic.Mid(CStr(TamK), i + 1, 1)), j Mod 3, Uzun, j)
                                ' A group name is added after each ones-position digit whose
                                ' three-digit group is not all zeros. Desimal
                                ' returns text only at positions 4, 7, 10 and 13.
                                If i < 2 OrElse Val(Microsoft.VisualBasic.Mid(CStr(TamK), i - 1, 3)) <> 0 Then TamTmp = TamTmp & Desimal(j, Uzun)
                        End Select
                    End If
                Next
        End Select
        ' Picks the output shape from which parts produced words. For 12.35 it gives "ONIKI" & " "
        ' & main currency & " , " & "OTUZBES" & " " & sub currency. Zero whole and zero fraction
        ' gives "SIFIR" with the main currency name.
        If TamTmp <> "" And OndTmp = "" Then Metin = "" & TamTmp & " " & glb_sNumber2WordParaBirimiAna & "" : Return (Metin)
        If TamTmp = "" And OndTmp <> "" Then Metin = "" & OndTmp & " " & glb_sNumber2WordParaBirimiAlt & "" : Return (Metin)
        If TamTmp = "" And OndTmp = "" Then Metin = "SIFIR " & glb_sNumber2WordParaBirimiAna & "" : Return (Metin)
        If TamTmp <> "" And OndTmp <> "" Then Metin = "" & TamTmp & " " & glb_sNumber2WordParaBirimiAna & " , " & OndTmp & " " & glb_sNumber2WordParaBirimiAlt & "" : Return (Metin)
        Exit Function

L0:
        Exit Function
    End Function
    ''' <summary>
    ''' Hundreds word for one digit; 1 yields plain "YÜZ" with no "one" in front, and 0 or anything
    ''' outside 1..9 yields an empty string, so zero digits add nothing.
    ''' </summary>
    Public Function Yuzler(ByVal x As Integer) As String

        Select Case x
            Case 1
                Yuzler = "YÜZ"
            Case 2
                Yuzler = "İKİYÜZ"
            Case 3
                Yuzler = "ÜÇYÜZ"
            Case 4
                Yuzler = "DÖRTYÜZ"
            Case 5
                Yuzler = "BESYÜZ"
            Case 6
                Yuzler = "ALTIYÜZ"
            Case 7
                Yuzler = "YEDIYÜZ"
            Case 8
                Yuzler = "SEKIZYÜZ"
            Case 9
                Yuzler = "DOKUZYÜZ"
            Case Else
                Yuzler = ""
        End Select
    End Function
    ''' <summary>
    ''' Tens word for the tens digit; 0 or any out-of-range value gives an empty string.
    ''' </summary>
    Public Function Onlar(ByVal x As Integer) As String

        Select Case x
            Case 1
                Onlar = "ON"
            Case 2
                Onlar = "YIRMI"
            Case 3
                Onlar = "OTUZ"
            Case 4
                Onlar = "KIRK"
            Case 5
                Onlar = "ELLI"
            Case 6
                Onlar = "ALTMIS"
            Case 7
                Onlar = "YETMIS"
            Case 8
                Onlar = "SEKSEN"
            Case 9
                Onlar = "DOKSAN"
            Case Else
                Onlar = ""
        End Select
    End Function
    ''' <summary>
    ''' Ones word for a digit. Modx is not read. When both Uzun and IntDig are 4, a 1 is left blank
    ''' so that 1000 reads "BIN" rather than "BIRBIN". In YaziTura, IntDig receives the digit
    ''' position j, so 11000 (Uzun 5) still reads "ONBIRBIN".
    ''' </summary>
    Public Function Birler(ByVal x As Integer, ByVal Modx As Integer, ByVal Uzun As Integer, ByVal IntDig As Integer) As String

        Select Case x
            Case 1
                ' Both conditions must hold: a four-digit number and its thousands digit.
                ' Everywhere else, including fraction and units calls that pass 1, "BIR" is kept.
                If IntDig = 4 And Uzun = 4 Then
                    Birler = ""
                Else
                    Birler = "BIR"
                End If
            Case 2
                Birler = "IKI"
            Case 3
                Birler = "ÜÇ"
            Case 4
                Birler = "DÖRT"
            Case 5
                Birler = "BES"
            Case 6
                Birler = "ALTI"
            Case 7
                Birler = "YEDI"
            Case 8
                Birler = "SEKIZ"
            Case 9
                Birler = "DOKUZ"
            Case Else
                Birler = ""
        End Select
    End Function
    ''' <summary>
    ''' Group name for digit position x in a number of y digits. Only positions 4, 7, 10 and 13
    ''' produce a name, and only when the number is long enough to contain that position; Desimal(7,
    ''' 9) is "MILYON", while Desimal(7, 5) is empty.
    ''' </summary>
    Public Function Desimal(ByVal x As Integer, ByVal y As Integer) As String
        ' Numbers shorter than 4 digits or longer than 15 fall to Case Else and get no group
        ' names.
        Select Case y
            Case 13, 14, 15
                Select Case x
                    Case 13
                        Desimal = "TRILYON"
                    Case 10
                        Desimal = "MILYAR"
                    Case 7
                        Desimal = "MILYON"
                    Case 4
                        Desimal = "BIN"
                    Case Else
                        Desimal = ""
                End Select
            Case 10, 11, 12
                Select Case x
                    Case 10
                        Desimal = "MILYAR"
                    Case 7
                        Desimal = "MILYON"
                    Case 4
                        Desimal = "BIN"
                    Case Else
                        Desimal = ""
                End Select
            Case 7, 8, 9
                Select Case x
                    Case 7
                        Desimal = "MILYON"
                    Case 4
                        Desimal = "BIN"
                    Case Else
                        Desimal = ""
                End Select
            Case 4, 5, 6
                Select Case x
                    Case 4
                        Desimal = "BIN"
                    Case Else
                        Desimal = ""
                End Select
            Case Else
                Desimal = ""
        End Select
    End Function

    ''' <summary>
    ''' Rewrites a string character by character. Each of the twelve Turkish letters listed below
    ''' becomes a two-character sequence built with Chr, and every other character is copied
    ''' unchanged, so the result can be longer than the input.
    ''' </summary>
    Public Function Convert_CharsetToWindowsCharset(ByVal sDosText As String) As String
        On Error GoTo L0

        Dim sMsg As String
        Dim str2 As String = ""
        Dim i As Long
        Dim str1 As String

        ' Mid$ is 1-based, so the loop runs from 1 to the length inclusive; an empty input skips
        ' the loop and returns an empty string.
        For i = 1 To Len(sDosText)
            str1 = Mid$(sDosText, i, 1)
            'WINDOWS Char set

            Select Case Asc(str1)
                ' Both sides go through Asc, so each case compares character codes under the same
                ' code page that read the input.
                Case Asc("Ü")
                    str1 = Chr(195) & Chr(156)
                Case Asc("ü")
                    str1 = Chr(195) & Chr(188)
                Case Asc("Ğ")
                    str1 = Chr(196) & Chr(158)
                Case Asc("ğ")
                    str1 = Chr(196) & Chr(159)
                Case Asc("İ")
                    str1 = Chr(196) & Chr(176)
                Case Asc("ı")
                    str1 = Chr(196) & Chr(177)
                Case Asc("Ö")
                    str1 = Chr(195) & Chr(150)
                Case Asc("ö")
                    str1 = Chr(195) & Chr(182)
                Case Asc("Ç")
                    str1 = Chr(195) & Chr(135)
                Case Asc("ç")
                    str1 = Chr(195) & Chr(167)
                Case Asc("Ş")
                    str1 = Chr(197) & Chr(158)
                Case Asc("ş")
                    str1 = Chr(197) & Chr(159)
                ' Unlisted characters keep their original value in str1 and are appended as they
                ' are.
                Case Else

            End Select
            ' Builds the result by repeated concatenation, one character or pair per input
            ' character.
            str2 = str2 & str1
        Next i

        Return (str2)

L0:
        MsgBox("Error:" & Err.Number & "-" & Err.Description)

        Return (sMsg)
    End Function
    ''' <summary>
    ''' Same walk as Convert_CharsetToWindowsCharset, but each listed letter becomes a single
    ''' character from the code given to Convert.ToChar, so the output keeps the input's length.
    ''' </summary>
    Public Function Convert_CharsetToWindowsCharset2(ByVal sDosText As String) As String
        On Error GoTo L0

        Dim sMsg As String
        Dim str2 As String = ""
        Dim i As Long
        Dim str1 As String

        For i = 1 To Len(sDosText)
            str1 = Mid$(sDosText, i, 1)
            'WINDOWS Char set

            Select Case Asc(str1)
                ' Codes are given in hexadecimal; Convert.ToChar turns each into the one character
                ' that replaces the matched letter.
                Case Asc("Ü")
                    str1 = Convert.ToChar(&HDC)
                Case Asc("ü")
                    str1 = Convert.ToChar(&HFC)
                Case Asc("Ğ")
                    str1 = Convert.ToChar(&HD0)
                Case Asc("ğ")
                    str1 = Convert.ToChar(&HF0)
                Case Asc("İ")
                    str1 = Convert.ToChar(&HDD)
                Case Asc("ı")
                    str1 = Convert.ToChar(&HFD)
                Case Asc("Ö")
                    str1 = Convert.ToChar(&HD6)
                Case Asc("ö")
                    str1 = Convert.ToChar(&HF6)
                Case Asc("Ç")
                    str1 = Convert.ToChar(&HC7)
                Case Asc("ç")
                    str1 = Convert.ToChar(&HE7)
                Case Asc("Ş")
                    str1 = Convert.ToChar(&HDE)
                Case Asc("ş")
                    str1 = Convert.ToChar(&HFE)
                Case Else

            End Select
            str2 = str2 & str1
        Next i

        Return (str2)

L0:
        MsgBox("Error:" & Err.Number & "-" & Err.Description)

        Return (sMsg)
    End Function

    ''' <summary>
    ''' Downloads up to ten fixed report designs, one per glb_Rpt* name, from tbPrb_MobileReport
    ''' into sProgramPath. The last edit time seen for each is kept in its glb_Rpt*_LastUpdate
    ''' global. Returns True on success, or right after creating the table when it was missing.
    ''' </summary>
    Public Function Update_PrinterDesignOld() As Boolean
        On Error GoTo L0

        Dim dr As SqlClient.SqlDataReader
        Dim i As Long

        Dim bReturnValue As Boolean = False
        Dim bDBConnectionExist As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim bCreateTable As Boolean

        Dim FaturaDB() As Byte
        Dim IrsaliyeDB() As Byte
        Dim SiparisDB() As Byte
        Dim NakitTahsilatDB() As Byte
        Dim CekTahsilatDB() As Byte
        Dim TahsilatDB() As Byte
        Dim CariDokumDB() As Byte
        Dim MasrafDB() As Byte
        Dim GunSonuDB() As Byte
        Dim GunSonuSatisDB() As Byte
        Dim bData() As Byte

        Dim fs As IO.FileStream

        ' bDBConnectionExist is set only when this call opened dbConn itself, so the exits below
        ' close the connection only in that case and leave a connection opened by the caller as it
        ' was.
        If (dbConn.State <> ConnectionState.Open) Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                Return (bReturnValue)
            End If

            bDBConnectionExist = True
        End If

        ' The table is assumed missing until sysobjects returns a user table with that name.
        bCreateTable = True
        cmd.Connection = dbConn
        ' Looks the table up by name among user tables in sysobjects; any row with a non-null name
        ' means it exists.
        cmd.CommandText = "SELECT * FROM sysobjects WHERE  (xtype = 'U') AND (name = N'tbPrb_MobileReport')"
        dr = cmd.ExecuteReader
        If dr.Read Then
            If Not IsDBNull(dr("name")) Then
                bCreateTable = False
            End If

        End If
        dr.Close()
        ' A newly created table has no rows, so the function returns at once without trying any
        ' download.
        If bCreateTable Then
            cmd.CommandText = "CREATE TABLE tbPrb_MobileReport " & _
                            "(nPrb_MobileReportID INT IDENTITY(1,1) " & _
                            " PRIMARY KEY " & _
                            ",bDeleted INT DEFAULT 0 " & _
                            ",dteCreateDate DATETIME DEFAULT 0 " & _
                            ",nCreateUser INT DEFAULT 0 " & _
                            ",dteEditDate DATETIME DEFAULT 0 " & _
                            ",nEditUser INT DEFAULT 0 " & _
                            ",nFirmaID INT DEFAULT 0 " & _
                            ",nPrb_MobileReportTypeID INT DEFAULT 0 " & _
                            " ,sName VARCHAR(100) " & _
                            " DEFAULT ''" & _
                            ",sDesc VARCHAR(200) " & _
                            " DEFAULT ''" & _
                            ",sData IMAGE" & _
                            ",bPasif INT DEFAULT 0 )"

            cmd.ExecuteNonQuery()

            'Tabloyu yaratmıştır bir sonraki kayıt ile düzeltlecektir - storelar oluşturulmadı
            Return (True)
        End If

        'Fatura
        If Trim(glb_RptFatura) <> "" Then
            ' Fatura block: the name is passed as a parameter and trimmed, while the date filter
            ' is added as literal SQL text from SQLDateTime.
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptFatura))
            ' A LastUpdate of 1900-01-01 or earlier means no download has been recorded, so every
            ' row with the name matches. After that, only rows edited at or after the recorded
            ' time match.
            If glb_RptFatura_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptFatura_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            ' Only the first returned row is used. The recorded time advances only when that row
            ' has data, so a row with a null sData leaves the old time in place.
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    FaturaDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptFatura_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            ' FaturaDB stays Nothing when no row matched, so no file is written and any existing
            ' file is left untouched.
            If Not FaturaDB Is Nothing Then
                ' Copies the non-zero bytes into bData. It starts with one slot: a non-zero first
                ' byte fills it, and each later non-zero byte extends the array by one. 41 00 42
                ' gives 41 42; if the first byte is 0, that slot keeps its 0.
                ReDim bData(0)
                For i = 0 To FaturaDB.Length - 1
                    If FaturaDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = FaturaDB(i)
                        Else
                            bData(0) = FaturaDB(i)
                        End If
                    End If
                Next

                ' The file name is sProgramPath plus the report name plus ".xml", without
                ' trimming; FileMode.Create overwrites the earlier download.
                fs = New IO.FileStream(sProgramPath & glb_RptFatura & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If

        'irsaliye
        If Trim(glb_RptIrsaliye) <> "" Then
            ' This block and the eight after it repeat the Fatura steps for the other report
            ' names. Each uses its own byte array and LastUpdate global, and a blank name skips
            ' its block.
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptIrsaliye))
            If glb_RptIrsaliye_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptIrsaliye_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    IrsaliyeDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptIrsaliye_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not IrsaliyeDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To IrsaliyeDB.Length - 1
                    If IrsaliyeDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = IrsaliyeDB(i)
                        Else
                            bData(0) = IrsaliyeDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptIrsaliye & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If

        'siparis
        If Trim(glb_RptSiparis) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptSiparis))
            If glb_RptSiparis_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptSiparis_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    SiparisDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptSiparis_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not SiparisDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To SiparisDB.Length - 1
                    If SiparisDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = SiparisDB(i)
                        Else
                            bData(0) = SiparisDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptSiparis & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If

        'glb_RptNakitTahsilat
        If Trim(glb_RptNakitTahsilat) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptNakitTahsilat))
            If glb_RptNakitTahsilat_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptNakitTahsilat_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    NakitTahsilatDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptNakitTahsilat_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not NakitTahsilatDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To NakitTahsilatDB.Length - 1
                    If NakitTahsilatDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = NakitTahsilatDB(i)
                        Else
                            bData(0) = NakitTahsilatDB(i)
                        End If
                    End If
                Next
                fs = New IO.FileStream(sProgramPath & glb_RptNakitTahsilat & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If

        If Trim(glb_RptCekTahsilat) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptCekTahsilat))
            If glb_RptCekTahsilat_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptCekTahsilat_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    CekTahsilatDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptCekTahsilat_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not CekTahsilatDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To CekTahsilatDB.Length - 1
                    If CekTahsilatDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = CekTahsilatDB(i)
                        Else
                            bData(0) = CekTahsilatDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptCekTahsilat & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If

        If Trim(glb_RptTahsilat) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptTahsilat))
            If glb_RptTahsilat_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptTahsilat_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    TahsilatDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptTahsilat_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not TahsilatDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To TahsilatDB.Length - 1
                    If TahsilatDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = TahsilatDB(i)
                        Else
                            bData(0) = TahsilatDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptTahsilat & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If

        'CARİ DÖKÜM
        If Trim(glb_RptCariDokum) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptCariDokum))
            If glb_RptCariDokum_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptCariDokum_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    CariDokumDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptCariDokum_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not CariDokumDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To CariDokumDB.Length - 1
                    If CariDokumDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = CariDokumDB(i)
                        Else
                            bData(0) = CariDokumDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptCariDokum & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If

        'glb_RptMasraf
        If Trim(glb_RptMasraf) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptMasraf))
            If glb_RptMasraf_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptMasraf_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    MasrafDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptMasraf_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not MasrafDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To MasrafDB.Length - 1
                    If MasrafDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = MasrafDB(i)
                        Else
                            bData(0) = MasrafDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptMasraf & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If
        'glb_RptGunsonu
        If Trim(glb_RptGunSonu) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptGunSonu))
            If glb_RptGunSonu_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptGunSonu_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    GunSonuDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptGunSonu_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not GunSonuDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To GunSonuDB.Length - 1
                    If GunSonuDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = GunSonuDB(i)
                        Else
                            bData(0) = GunSonuDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptGunSonu & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If
        'glb_RptGunsonuSatis
        If Trim(glb_RptGunSonuSatis) <> "" Then
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(glb_RptGunSonuSatis))
            If glb_RptGunSonuSatis_LastUpdate > DateSerial(1900, 1, 1) Then
                cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(glb_RptGunSonuSatis_LastUpdate) & " "
            End If
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    GunSonuSatisDB = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        glb_RptGunSonuSatis_LastUpdate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            If Not GunSonuSatisDB Is Nothing Then
                ReDim bData(0)
                For i = 0 To GunSonuSatisDB.Length - 1
                    If GunSonuSatisDB(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = GunSonuSatisDB(i)
                        Else
                            bData(0) = GunSonuSatisDB(i)
                        End If
                    End If
                Next

                fs = New IO.FileStream(sProgramPath & glb_RptGunSonuSatis & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()
            End If
        End If
        ' Closes dbConn only if this call opened it at the top.
        If bDBConnectionExist Then
            StopDBConn()
        End If

        Return (True)

L0:
        bReturnValue = False
        ' dr is Nothing if the error came before the first query, hence the check before closing
        ' it.
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If bDBConnectionExist Then StopDBConn()

        MsgBox("(UpdatePrinterDesign) Hata:" & Err.Number & "-" & Err.Description)

        Return (bReturnValue)
    End Function
    ''' <summary>
    ''' Table-driven successor of Update_PrinterDesignOld. It downloads every design listed in the
    ''' local tbPrintDesigns from tbPrb_MobileReport into sProgramPath and stores each download's
    ''' server edit time back in the local prn_lastup_date.
    ''' </summary>
    Public Function Update_PrinterDesign() As Boolean
        On Error GoTo L0

        Dim dr As SqlClient.SqlDataReader
        Dim i As Long
        Dim x As Integer
        Dim sTmpData As String
        Dim dteTmpLastUpdateDate As Date
        Dim bReturnValue As Boolean = False
        Dim bDBConnectionExist As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim bCreateTable As Boolean
        Dim TmpData() As Byte
        Dim bData() As Byte
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim cmdInsert As SqlServerCe.SqlCeCommand
        Dim fs As IO.FileStream
        Dim drCE As SqlServerCe.SqlCeDataReader

        ' The local design list must be in place before anything else; if Create_tbPrintDesigns
        ' returns False, the function returns False without touching the server.
        If Not Create_tbPrintDesigns(False) Then Return (bReturnValue)

        ' As in Update_PrinterDesignOld, bDBConnectionExist marks a connection this call opened
        ' itself, so it is closed at the end and on errors.
        If (dbConn.State <> ConnectionState.Open) Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                Return (bReturnValue)
            End If

            bDBConnectionExist = True
        End If

        ' Checks for the server table and creates it when missing. As in Update_PrinterDesignOld,
        ' it then returns True without downloading anything.
        bCreateTable = True

        cmd.Connection = dbConn
        cmd.CommandText = "SELECT * FROM sysobjects WHERE  (xtype = 'U') AND (name = N'tbPrb_MobileReport')"
        dr = cmd.ExecuteReader
        If dr.Read Then
            If Not IsDBNull(dr("name")) Then
                bCreateTable = False
            End If

        End If
        dr.Close()
        If bCreateTable Then
            cmd.CommandText = "CREATE TABLE tbPrb_MobileReport " & _
                            "(nPrb_MobileReportID INT IDENTITY(1,1) " & _
                            " PRIMARY KEY " & _
                            ",bDeleted INT DEFAULT 0 " & _
                            ",dteCreateDate DATETIME DEFAULT 0 " & _
                            ",nCreateUser INT DEFAULT 0 " & _
                            ",dteEditDate DATETIME DEFAULT 0 " & _
                            ",nEditUser INT DEFAULT 0 " & _
                            ",nFirmaID INT DEFAULT 0 " & _
                            ",nPrb_MobileReportTypeID INT DEFAULT 0 " & _
                            " ,sName VARCHAR(100) " & _
                            " DEFAULT ''" & _
                            ",sDesc VARCHAR(200) " & _
                            " DEFAULT ''" & _
                            ",sData IMAGE" & _
                            ",bPasif INT DEFAULT 0 )"

            cmd.ExecuteNonQuery()
            'Tabloyu yaratmıştır bir sonraki kayıt ile düzeltlecektir - storelar oluşturulmadı
            Return (True)
        End If

        ' Every local design row is processed. prn_ana_evrak_turu is read as well, so the later
        ' UPDATE touches only rows with the same document type and name.
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT prn_RECno,prn_dizayn_adi,prn_lastup_date,prn_ana_evrak_turu FROM tbPrintDesigns"

        drCE = cmdCE.ExecuteReader
        ' The SQL CE reader stays open for the whole loop while the server query and the local
        ' UPDATE run for each row.
        Do While drCE.Read

            ' Null columns become defaults: an empty name, a date of 1900-01-01 and a type of 0.
            sTmpData = IfDBNull(drCE("prn_dizayn_adi"), "")
            dteTmpLastUpdateDate = IfDBNull(drCE("prn_lastup_date"), DateSerial(1900, 1, 1))
            x = IfDBNull(drCE("prn_ana_evrak_turu"), 0)
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE sName=@sName "
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@sName", Trim(sTmpData))
            ' Unlike Update_PrinterDesignOld, the date filter is always added. A row with no
            ' stored date uses 1900-01-01, so any server row edited after that matches.
            cmd.CommandText &= " AND dteEditDate>=" & SQLDateTime(dteTmpLastUpdateDate) & " "
            dr = cmd.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr("sData")) Then
                    TmpData = dr("sData")
                    If Not IsDBNull(dr("dteEditDate")) Then
                        dteTmpLastUpdateDate = dr("dteEditDate")
                    End If
                End If
            End If
            dr.Close()

            ' TmpData is set only when the server returned a row with data, so rows with nothing
            ' newer skip both the file write and the local UPDATE.
            If Not TmpData Is Nothing Then
                ReDim bData(0)
                For i = 0 To TmpData.Length - 1
                    If TmpData(i) <> 0 Then
                        If i > 0 Then
                            ReDim Preserve bData(UBound(bData) + 1)
                            bData(UBound(bData)) = TmpData(i)
                        Else
                            bData(0) = TmpData(i)
                        End If
                    End If
                Next

                ' The file name uses the untrimmed local design name, while the server lookup used
                ' the trimmed one.
                fs = New IO.FileStream(sProgramPath & sTmpData & ".xml", IO.FileMode.Create)
                fs.Write(bData, 0, bData.Length)
                fs.Close()

                cmdInsert = New SqlServerCe.SqlCeCommand
                cmdInsert.Connection = dbConnCE
                ' Stores the server edit time so the next run asks only for edits at or after it.
                ' The date and the document type are spliced in as text, and the name is passed as
                ' a parameter.
                cmdInsert.CommandText = "UPDATE tbPrintDesigns SET prn_lastup_date = " & SQLDateTime(dteTmpLastUpdateDate) & _
                    " WHERE prn_ana_evrak_turu = " & x & _
                    " AND prn_dizayn_adi = @sName"
                cmdInsert.Parameters.AddWithValue("@sName", sTmpData)
                cmdInsert.ExecuteNonQuery()
                cmdInsert.Dispose()
            End If
            ' Clearing TmpData keeps a row that finds nothing newer from rewriting the previous
            ' row's bytes under its own name.
            TmpData = Nothing
        Loop
        drCE.Close()
        drCE.Dispose()
        cmdCE.Dispose()

        ' Closes the server connection only when this call opened it.
        If bDBConnectionExist Then
            StopDBConn()
        End If

        Return (True)

L0:
        bReturnValue = False
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        If Not drCE Is Nothing AndAlso Not drCE.IsClosed Then drCE.Close()
        If bDBConnectionExist Then StopDBConn()

        MsgBox("(UpdatePrinterDesign) Hata:" & Err.Number & "-" & Err.Description)

        Return (bReturnValue)
    End Function
    ''' <summary>
    ''' Replaces DBNull with Response and returns every other value as it is, including Nothing,
    ''' which is not DBNull.
    ''' </summary>
    Public Function IfDBNull(ByVal mValue As Object, ByVal Response As Object) As Object
        If (IsDBNull(mValue)) Then
            IfDBNull = Response
        Else
            IfDBNull = mValue
        End If
    End Function

    ''' <summary>
    ''' Despite the name, returns seconds since midnight with milliseconds as a fraction.
    ''' </summary>
    Public Function GetMiliSecondNow() As Double
        Dim dteNow As Date = Now
        ' 01:02:03.500 gives 3600 + 120 + 3 + 0.5 = 3723.5. The count restarts at midnight, so a
        ' difference taken across midnight comes out negative.
        GetMiliSecondNow = (dteNow.Hour * 3600 + dteNow.Minute * 60 + dteNow.Second) + (dteNow.Millisecond / 1000)
    End Function
    ''' <summary>
    ''' Returns the part of a path before the last "\" or "/", with or without that separator.
    ''' </summary>
    Public Function GetFilePath(ByVal sFileName As String, Optional ByVal bIncludeSlash As Boolean = False) As String
        On Error GoTo L0

        Dim i As Long
        ' Scans from the end. If no separator is found, the loop finishes with i = 0, which the
        ' next test treats as a path with no folder.
        For i = Len(sFileName) To 1 Step -1
            If Mid(sFileName, i, 1) = "\" Or Mid(sFileName, i, 1) = "/" Then
                Exit For
            End If
        Next i

        ' "\a\b.txt" gives "\a\" with bIncludeSlash and "\a" without; "b.txt" gives "".
        If i = 0 Then
            GetFilePath = ""
        Else
            If bIncludeSlash Then
                GetFilePath = Mid(sFileName, 1, i)
            Else
                ' A separator in the first position leaves nothing before it, so "\b.txt" without
                ' bIncludeSlash gives an empty string.
                If i > 1 Then
                    GetFilePath = Mid(sFileName, 1, i - 1)
                Else
                    GetFilePath = ""
                End If
            End If
        End If

        Exit Function
L0:
        MsgBox("(GetFilePath) Hata:" & Err.Number & "-" & Err.Description)

        Return (GetFilePath)
    End Function
    ''' <summary>
    ''' Fits text to exactly KarakterSayisi characters for fixed-width output: longer text is cut,
    ''' and shorter text is padded with spaces.
    ''' </summary>
    Public Function FillStr(ByVal sText As String, ByVal KarakterSayisi As Long, Optional ByVal bAlignRigth As Boolean = False) As String
        ' Truncation keeps the left end whatever the alignment: FillStr("abcdef", 4, True) gives
        ' "abcd".
        If Len(sText) >= KarakterSayisi Then
            Return (Mid(sText, 1, KarakterSayisi))
        Else
            ' FillStr("abc", 5, True) gives "  abc"; without bAlignRigth it gives "abc  ".
            If bAlignRigth Then
                Return (Space(KarakterSayisi - Len(sText)) & sText)
            Else
                Return (sText & Space(KarakterSayisi - Len(sText)))
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a DataGrid table style from a list of clsDataGridColumns entries. The style applies
    ''' only to a table whose name equals sTableName, since MappingName is the link between them.
    ''' </summary>
    Public Function DataGridColumnsFormat(ByVal sTableName As String, ByVal clDataGridColumns As ArrayList) As DataGridTableStyle
        Dim i As Integer

        Dim oDataGridColumns As clsDataGridColumns
        Dim oDataGridTableStyle As DataGridTableStyle = New DataGridTableStyle()
        oDataGridTableStyle.MappingName = sTableName

        ' Each ArrayList item must be a clsDataGridColumns, because it is assigned to a variable
        ' of that type; columns are added in list order, which sets their order in the grid.
        For i = 0 To clDataGridColumns.Count - 1
            oDataGridColumns = New clsDataGridColumns
            oDataGridColumns = clDataGridColumns.Item(i)

            Dim TextCol As New DataGridTextBoxColumn()
            With TextCol
                .MappingName = oDataGridColumns.MappingName
                .HeaderText = oDataGridColumns.HeaderText
                .Width = oDataGridColumns.Width
                ' Date columns show an empty cell for null values, decimal columns show thousands
                ' separators and two decimals, and every other type keeps the column's default
                ' formatting.
                If oDataGridColumns.Type = eType._DATETIME Then
                    .NullText = ""
                ElseIf oDataGridColumns.Type = eType._DECIMAL Then
                    .Format = "#,##0.00"
                End If
            End With
            oDataGridTableStyle.GridColumnStyles.Add(TextCol)
        Next
        Return (oDataGridTableStyle)
    End Function

    ''' <summary>
    ''' Maps a numeric column type code to the SQL CE type name used when building column
    ''' definitions; several codes can share one name.
    ''' </summary>
    Public Function GetADOTypeCE(ByVal xType As Integer) As String

        Select Case xType
            Case 56, 104, 127, 189
                'BigInt
                Return ("INT")
            Case 34, 173, 165
                Return ("IMAGE")
            Case 35, 98, 99, 175, 239, 167, 231
                Return ("nVARCHAR")
            Case 58, 61
                Return ("DATETIME")
            Case 59, 62, 106, 108
                Return ("FLOAT")
            Case 52
                Return ("SMALLINT")
            Case 48
                Return ("TINYINT")
            Case 60, 122
                Return ("MONEY")
            ' Any code not listed above is declared as IMAGE.
            Case Else
                Return ("IMAGE")
        End Select

    End Function

End Module
