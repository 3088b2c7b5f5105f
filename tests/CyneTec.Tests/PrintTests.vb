Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets

' Preview and print through frmPrintPreview to the serial printer stand-in, a network printer
' on 127.0.0.1 and a file, with the templates the download brings; and frmPrintPreview's rules.
Public Class PrintTests

    ' The bytes the serial printer stand-in received on port sPort (sPort.prn in the current folder), then removed.
    Private Shared Function SeriBaski(ByVal sPort As String) As String
        If Not File.Exists(sPort & ".prn") Then Return ""
        SeriBaski = Text.Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(sPort & ".prn"))
        File.Delete(sPort & ".prn")
    End Function

    ' A network printer on 127.0.0.1: what the next connection sends, until it closes.
    Private Shared Function AgYazicisi(ByRef nPort As Integer) As Task(Of String)
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        nPort = CType(l.LocalEndpoint, IPEndPoint).Port
        Return Task.Run(Function()
                            Using c As TcpClient = l.AcceptTcpClient(), r As New StreamReader(c.GetStream(), Text.Encoding.GetEncoding(28591))
                                l.Stop()
                                Return r.ReadToEnd()
                            End Using
                        End Function)
    End Function

    ' The text of each page (tab) of a preview.
    Private Shared Function Sayfalar(ByVal p As frmPrintPreview) As String()
        Return p.TabControl1.TabPages.Cast(Of TabPage)().Select(Function(t) t.Controls.OfType(Of TextBox)().First().Text).ToArray()
    End Function

    ' The warehouse list of Stok Sorgu with a template of 4-line pages (page header and footer, ESC @
    ' before each job, form feed after each copy) brought by the download. The preview shows two pages; Tümünü
    ' Yazdır sends two copies to the serial port, Sayfa 2 Yaz sends page 2 to the network printer, and with file
    ' output the print goes to a file and the preview closes.
    <Fact>
    Public Sub PreviewPrintsPagesToComIpAndFile()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Sablon(erp, "StokDokum", Kurulum.BantSablonu("StokKodu|1|Left;Miktar|2|Right|0.00", "PageHeight=4", "PageHeader=STOK LISTESI",
                                                                  "PageFooter=----", "Detail=[F1 ] [F2  ]", "PageFeed=1", "InsertPageStartChr=27|64"))
            Kurulum.Indir()
            glb_RptStokDokum = "StokDokum" : glb_dep_no = 1 : glb_dep_adi = "Merkez"
            glb_PrinterBaudRate = 9600 : SaveSetting("PrinterPort", "COM7") : File.Delete("COM7.prn")
            Dim nIpPort As Integer, tAg As Task(Of String) = AgYazicisi(nIpPort)
            Dim oSayfalar As New List(Of String())
            For Each sCikis As String In {"COM", "IP", "FILE"}
                glb_PrnUse = sCikis : sPrinterPort = "COM7" : glb_PrinterIP = "127.0.0.1" : glb_PrinterIPPortNo = nIpPort
                TestEnv.Drive(Sub()
                                  Using f As New frmStokSorgu
                                      f.FormShow()
                                  End Using
                              End Sub,
                              TestEnv.OnForm(Of frmStokSorgu)(Sub(f)
                                                                  f.TabControl1.SelectedTab = f.tpDepo
                                                                  f.cmdYazdir.PerformClick()
                                                                  f.cmdVazgec.PerformClick()
                                                              End Sub),
                              TestEnv.OnForm(Of frmPrintPreview)(Sub(p)
                                                                     oSayfalar.Add(Sayfalar(p))
                                                                     If sCikis = "COM" Then p.NumericUpDown1.Value = 2
                                                                     If sCikis = "IP" Then
                                                                         p.TabControl1.SelectedIndex = 1
                                                                         p.TabControl1.TabPages(1).Controls.OfType(Of Button)().First().PerformClick()
                                                                     Else
                                                                         p.cmdPrint.PerformClick()
                                                                     End If
                                                                     If sCikis <> "FILE" Then p.cmdCancel.PerformClick()
                                                                 End Sub))
                Assert.Empty(TestEnv.Messages)
            Next
            Dim sSayfa1 As String = "STOK LISTESI" & vbCrLf & "S001    5.00" & vbCrLf & "S002    0.00" & vbCrLf & "----" & vbCrLf
            Dim sSayfa2 As String = "STOK LISTESI" & vbCrLf & "S003    4.00" & vbCrLf & "S004    1.00" & vbCrLf & "----" & vbCrLf
            Assert.All(oSayfalar, Sub(x) Assert.Equal({sSayfa1, sSayfa2}, x))
            Dim sIs As String = Chr(27) & "@" & sSayfa1 & sSayfa2 & Chr(0) & Chr(12)
            Assert.Equal(sIs & sIs, SeriBaski("COM7"))
            Assert.True(tAg.Wait(10000))
            Assert.Equal(Chr(27) & "@" & sSayfa2, tAg.Result)
            Assert.Equal(sSayfa1 & sSayfa2, Kurulum.DosyaBaskisi("StokDokum"))
            ' Ready text with no preview goes to the network or serial printer; a character above 255 fails only its own print.
            tAg = AgYazicisi(nIpPort) : glb_PrinterIPPortNo = nIpPort
            Dim oMesajlar As New List(Of String)
            For Each s As String In {"IP DENEME", "COM Ā", "COM DENEME"}
                glb_PrnUse = s.Split(" "c)(0)
                TestEnv.Drive(Sub()
                                  Using p As New frmPrintPreview
                                      p.FormPrintText(s.Split(" "c)(1), True, False)
                                  End Using
                              End Sub)
                oMesajlar.AddRange(TestEnv.Messages)
            Next
            Assert.True(tAg.Wait(10000))
            Assert.Equal("DENEME", tAg.Result)
            Assert.Equal("DENEME" & Chr(0), SeriBaski("COM7"))
            Assert.Equal({"(PrintTextPage) Hata:6"}, oMesajlar.Select(Function(m) m.Split("-"c)(0)))
        End Using
    End Sub

    ' A label's .prn template (Etiketler, Yazdır, no preview, serial port): its [Fn] fields filled through the
    ' field list of the label's band template, or with template variables on, its @name,start,length@
    ' variables taken straight from the label (upper-cased); a missing .prn template is reported.
    <Fact>
    Public Sub LabelPrnTemplatesFieldsAndVariables()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Sablon(erp, "Etiket", Kurulum.BantSablonu("sIsim|1|Left;mFiyat1|2|Right|0.00;sBarkod|3|Left"))
            Kurulum.Indir()
            File.WriteAllText(sProgramPath & "Etiket.prn", "N" & vbCrLf & "A10,10,0,[F1      ]" & vbCrLf & "A10,40,0,[F2   ] TL" & vbCrLf & "B10,70,[F3          ]" & vbCrLf & "P1" & vbCrLf)
            File.WriteAllText(sProgramPath & "EtiketDegisken.prn", "N" & vbCrLf & "A10,10,0,@sIsim,1,8@" & vbCrLf & "B10,70,@sBarkod,1,13@ @sKod,1,4@" & vbCrLf & "P1" & vbCrLf)
            TestEnv.Local("INSERT INTO tbEtiketPrint (nEtiketPrintID, sKod, sIsim, mFiyat1, sBarkod, nPrintCount, dtTarih) VALUES (1, 'S001', 'Süt Paketi', 12.5, '8690001000017', 1, @p0)", Today)
            glb_PrnUse = "COM" : sPrinterPort = "COM8" : glb_PrinterBaudRate = 9600 : glb_bPrintPreview = 0 : glb_RptEtiket = "Etiket"
            File.Delete("COM8.prn")
            Dim oBaski As New List(Of String)
            For Each s As String In {"0 Etiket", "1 EtiketDegisken", "1 Yok"}
                glb_bSablonDegiskenleriniDogrudanDegistir = CInt(s.Split(" "c)(0)) : glb_PrnEtiket = s.Split(" "c)(1)
                TestEnv.Drive(Sub()
                                  Using f As New frmEtiketler
                                      f.FormShow()
                                  End Using
                              End Sub,
                              TestEnv.OnForm(Of frmEtiketler)(Sub(f)
                                                                  f.lwList.FocusedItem = f.lwList.Items(0)
                                                                  f.cmdYazdir.PerformClick()
                                                                  f.cmdKapat.PerformClick()
                                                              End Sub))
                oBaski.Add(SeriBaski("COM8"))
            Next
            Assert.Equal({"Yazdırma şablonu bulunamadı!"}, TestEnv.Messages)
            Assert.Equal({"N" & vbCrLf & "A10,10,0,Süt Paketi" & vbCrLf & "A10,40,0,  12.50 TL" & vbCrLf & "B10,70,8690001000017 " & vbCrLf & "P1" & vbCrLf & Chr(0),
                          "N" & vbCrLf & "A10,10,0,SUT PAKE" & vbCrLf & "B10,70,8690001000017 S001" & vbCrLf & "P1" & vbCrLf & Chr(0), ""}, oBaski)
        End Using
    End Sub

    ' frmPrintPreview's field replacement: a field [Fn..] is as wide as its brackets, cut or padded (left, right,
    ' centred), formatted (number, date, amount in words), F1 is not taken for F11, an empty value prints blank,
    ' Turkish letters print in plain capitals and an apostrophe as a space. Paging: each page holds PageHeight
    ' lines with the page header on top and the page footer at the bottom, the report footer follows the last
    ' detail, the last page is padded. And the checks before printing.
    <Fact>
    Public Sub FieldReplacementAndPaging()
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        TestEnv.Local("CREATE TABLE tmpDeneme (MID INT IDENTITY(1,1), Ad nVARCHAR(50), Tutar FLOAT, Tarih DATETIME, Kod nVARCHAR(10))")
        For i As Integer = 1 To 5
            TestEnv.Local("INSERT INTO tmpDeneme (Ad, Tutar, Tarih, Kod) VALUES (@p0, @p1, @p2, @p3)", If(i = 1, "Şükrü'nün Dükkânı", "Ad " & i), 1234.5 * i, New Date(2024, 3, i), If(i = 2, DBNull.Value, CObj("K" & i)))
        Next
        File.WriteAllBytes(sProgramPath & "Alanlar.xml", Kurulum.BantSablonu("Ad|1|Left;Tutar|2|Right|#,##0.00;Tarih|3|Center|dd.MM.yyyy;Kod|11|Right;Tutar|4|Left|NUMBER2WORD",
                                                                               "Detail=[F1     ]|[F2       ]|[F3          ]|[F11 ]|F11", "ReportFooter=[F4                                ]"))
        File.WriteAllBytes(sProgramPath & "Sayfali.xml", Kurulum.BantSablonu("Kod|1|Left", "PageHeight=5", "ReportHeader=RAPOR", "PageHeader=BASLIK",
                                                                               "PageFooter=ALT", "Detail=[F1]", "ReportFooter=SON"))
        glb_PrnUse = "FILE" : sPrinterPort = "FILE"
        Dim oSayfalar As New List(Of String())
        For Each sSablon As String In {"Alanlar", "Sayfali"}
            TestEnv.Drive(Sub()
                              Dim cmd As New SqlServerCe.SqlCeCommand With {.CommandText = "SELECT * FROM tmpDeneme ORDER BY MID", .Connection = dbConnCE}
                              Using p As New frmPrintPreview, r As SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
                                  p.FormPrint(sSablon, r, True, False, True)
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmPrintPreview)(Sub(p)
                                                                 oSayfalar.Add(Sayfalar(p))
                                                                 p.cmdCancel.PerformClick()
                                                             End Sub))
        Next
        Assert.Equal({"SUKRU NUN|   1,234.50|  01.03.2024  |    K1|F11" & vbCrLf & "AD 2     |   2,469.00|  02.03.2024  |      |F11" & vbCrLf &
                      "AD 3     |   3,703.50|  03.03.2024  |    K3|F11" & vbCrLf & "AD 4     |   4,938.00|  04.03.2024  |    K4|F11" & vbCrLf &
                      "AD 5     |   6,172.50|  05.03.2024  |    K5|F11" & vbCrLf & "BINIKIYUZOTUZDORT TL , ELLI KR      " & vbCrLf}, oSayfalar(0))
        Assert.Equal({"RAPOR" & vbCrLf & "BASLIK" & vbCrLf & "K1  " & vbCrLf & "    " & vbCrLf & "ALT" & vbCrLf,
                      "BASLIK" & vbCrLf & "K3  " & vbCrLf & "K4  " & vbCrLf & "K5  " & vbCrLf & "ALT" & vbCrLf,
                      "SON" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "ALT" & vbCrLf}, oSayfalar(1))

        Dim oMesajlar As New List(Of String)
        For Each s As String In {"FILE FILE Yok", "IP COM7 Alanlar", "COM COM7 Alanlar"}
            glb_PrnUse = s.Split(" "c)(0) : sPrinterPort = s.Split(" "c)(1) : glb_PrinterIP = ""
            TestEnv.Drive(Sub()
                              Using p As New frmPrintPreview
                                  Dim cmd As New SqlServerCe.SqlCeCommand With {.CommandText = "SELECT * FROM tmpDeneme", .Connection = dbConnCE}
                                  Using r As SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
                                      p.FormPrint(s.Split(" "c)(2), If(glb_PrnUse = "COM", CObj("SELECT"), r), True, False, False)
                                  End Using
                              End Using
                          End Sub)
            oMesajlar.AddRange(TestEnv.Messages)
        Next
        Assert.Equal("", Kurulum.DosyaBaskisi("Yok")) ' takes away the empty print the file output still writes
        Assert.Equal({"Yazdırma şablonu bulunamadı!", "COM Port or IP value is empty!", "Invalid type of recordset!"}, oMesajlar)

        ' Amounts in words: a thousands group of zeros adds no BIN, and kuruş below ten are spelled.
        glb_PrnUse = "FILE" : sPrinterPort = "FILE"
        Dim oYazilar As New List(Of String)
        For Each d As Double In {5000123, 0.05}
            TestEnv.Local("UPDATE tmpDeneme SET Tutar = @p0 WHERE MID = 1", d)
            TestEnv.Drive(Sub()
                              Dim cmd As New SqlServerCe.SqlCeCommand With {.CommandText = "SELECT * FROM tmpDeneme WHERE MID = 1", .Connection = dbConnCE}
                              Using p As New frmPrintPreview, r As SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
                                  p.FormPrint("Alanlar", r, True, False, True)
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmPrintPreview)(Sub(p)
                                                                 oYazilar.Add(Sayfalar(p)(0).Split({vbCrLf}, StringSplitOptions.None)(1).TrimEnd())
                                                                 p.cmdCancel.PerformClick()
                                                             End Sub))
        Next
        Assert.Equal({"BESMILYONYUZYIRMIUC TL", "BES KR"}, oYazilar)
    End Sub

    ' Group bands, from a local and from a server reader: with the group header and footer visible each group
    ' gets its header and, after its last row, its footer filled from that group's rows; with only the footer
    ' visible the footer follows each group's last row. A page subtotal adds up a server reader's rows page by page.
    ' A .prn template fills its [Fn] fields, and a label template its @name,start,length@ variables, from a server reader.
    <Fact>
    Public Sub GroupBandsAndServerReader()
        Using erp As New SqlStandIn
            TestEnv.FreshProgram()
            TestEnv.BehindLicence()
            TestEnv.Local("CREATE TABLE tmpGrup (Grup nVARCHAR(10), Ad nVARCHAR(10))")
            For Each s As String In {"G1 a1", "G1 a2", "G2 b1", "G3 c1"}
                TestEnv.Local("INSERT INTO tmpGrup (Grup, Ad) VALUES (@p0, @p1)", s.Split(" "c)(0), s.Split(" "c)(1))
                erp.Exec("INSERT INTO STOKLAR (sto_kod, sto_isim) VALUES (@p0, @p1)", s.Split(" "c)(1), s.Split(" "c)(0))
            Next
            For Each s As String In {"1", "0"}
                File.WriteAllBytes(sProgramPath & "Grup" & s & ".xml", Kurulum.BantSablonu("Grup|1|Left;Ad|2|Left", "GroupFieldNo=1", "GroupHeaderVisible=" & s,
                                                                                          "GroupFooterVisible=1", "GroupHeader=<[F1]", "GroupFooter=>[F1][F2]", "Detail=[F2]"))
            Next
            File.WriteAllBytes(sProgramPath & "Ara.xml", Kurulum.BantSablonu("No|1|Right", "PageHeight=3", "Detail=[F1]", "SubTotal=T=#", "PageSubTotalChar=1", "PageSubTotalCharVariable=#"))
            File.WriteAllText(sProgramPath & "Etiket.prn", "A10,10,0,[F1]" & vbCrLf)
            File.WriteAllBytes(sProgramPath & "Etiket.xml", Kurulum.BantSablonu("Grup|1|Left"))
            File.WriteAllText(sProgramPath & "EtiketDegisken.prn", "A10,10,0,@Ad,1,2@" & vbCrLf)
            glb_PrnUse = "FILE" : sPrinterPort = "FILE"
            Dim oSayfalar As New List(Of String)
            For Each s As String In {"Grup1 CE", "Grup1 SQL", "Grup0 CE", "Grup0 SQL", "Ara SQL", "Etiket SQL", "EtiketDegisken SQL"}
                TestEnv.Drive(Sub()
                                  Using cn As New SqlClient.SqlConnection(erp.ConnectionString), p As New frmPrintPreview
                                      Dim r As Object
                                      If s.EndsWith("CE") Then
                                          r = New SqlServerCe.SqlCeCommand With {.CommandText = "SELECT Grup, Ad FROM tmpGrup ORDER BY Ad", .Connection = dbConnCE}.ExecuteReader()
                                      Else
                                          cn.Open()
                                          r = New SqlClient.SqlCommand("SELECT sto_isim AS Grup, sto_kod AS Ad, sto_RECno AS No FROM STOKLAR ORDER BY sto_kod", cn).ExecuteReader()
                                      End If
                                      If s.StartsWith("Etiket") Then
                                          r.Read()
                                          If s.StartsWith("EtiketDegisken") Then p.FormEtiketPrint("EtiketDegisken", r, True) Else p.FormPrint("Etiket", "Etiket", r, True)
                                      Else
                                          p.FormPrint(s.Split(" "c)(0), r, True, False, True)
                                      End If
                                      r.Close()
                                  End Using
                              End Sub,
                              TestEnv.OnForm(Of frmPrintPreview)(Sub(p)
                                                                     oSayfalar.Add(String.Join("", Sayfalar(p)))
                                                                     p.cmdCancel.PerformClick()
                                                                 End Sub))
            Next
            Assert.Empty(TestEnv.Messages)
            Dim sIkisi As String = Join({"<G1  ", "A1  ", "A2  ", ">G1  A2  ", "<G2  ", "B1  ", ">G2  B1  ", "<G3  ", "C1  ", ">G3  C1  ", ""}, vbCrLf)
            Dim sAlt As String = Join({"A1  ", "A2  ", ">G1  A2  ", "B1  ", ">G2  B1  ", "C1  ", ">G3  C1  ", ""}, vbCrLf)
            Assert.Equal({sIkisi, sIkisi, sAlt, sAlt, Join({"   1", "   2", "T=3.00", "   3", "   4", "T=10.00", ""}, vbCrLf), "A10,10,0,G1  " & vbCrLf, "A10,10,0,A1" & vbCrLf}, oSayfalar)
        End Using
    End Sub

End Class
