Imports System.IO
Imports System.Linq
Imports System.Data.SqlServerCe

' Jobs 41-49 (issue 15): the document lists - new, edit, delete, print, send one, send all, clear - against
' the SQL Server stand-in; and the print query of issue 8 (a saved invoice printed to a file).
Public Class DocumentListTests
    Implements IClassFixture(Of SqlStandIn)

    Private ReadOnly oSql As SqlStandIn

    Public Sub New(ByVal sql As SqlStandIn)
        oSql = sql
    End Sub

    Private Shared Function Local(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = sql
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd.ExecuteScalar()
    End Function

    ' A fresh program behind the licence check, pointed at the ERP stand-in; a customer, a stock card and two
    ' warehouses as a download leaves them; printing to a file without preview, with a template for each
    ' document print named sName (Fatura, Irsaliye, ...) holding the number, the lines and the net total.
    Private Sub Hazirla()
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        Assert.True(oSql.Connect())
        StopDBConn()
        Local("INSERT INTO CARI_HESAPLAR (cari_kod, cari_unvan1) VALUES ('C001', 'Müşteri Bir')")
        Local("INSERT INTO CARI_HESAPLAR_BAKIYE (cari_kod, mIslemBakiye) VALUES ('C001', 0)")
        Local("INSERT INTO STOKLAR (sto_kod, sto_isim, sto_birim1_ad) VALUES ('S001', 'Stok Bir', 'ADET')")
        Local("INSERT INTO DEPOLAR (dep_no, dep_adi) VALUES (1, 'Merkez')")
        Local("INSERT INTO DEPOLAR (dep_no, dep_adi) VALUES (2, 'Şube')")
        glb_PrnUse = "FILE" : sPrinterPort = "FILE" : glb_bPrintPreview = 0
        For Each sAd As String In {"Fatura", "Irsaliye", "Siparis", "AmbarFisi", "UretimFisi", "Masraf", "Tahsilat"}
            Sablon(sAd)
        Next
        glb_RptFatura = "Fatura" : glb_RptIrsaliye = "Irsaliye" : glb_RptSiparis = "Siparis" : glb_RptAmbarFisi = "AmbarFisi"
        glb_RptUretimFisi = "UretimFisi" : glb_RptMasraf = "Masraf" : glb_RptTahsilat = "Tahsilat"
    End Sub

    ' A band template (frmPrintPreview's XML): header with the document number, one detail line per row
    ' (stock code, quantity, amount), footer with the net total.
    Private Shared Sub Sablon(ByVal sAd As String)
        Dim ds As New DataSet("Rapor")
        Dim d As DataTable = ds.Tables.Add("Design"), f As DataTable = ds.Tables.Add("Fields")
        For Each s As String In {"ReportHeader", "Detail", "ReportFooter", "GroupHeader", "GroupFooter", "ReportHeaderVisible", "ReportFooterVisible",
                                 "GroupHeaderVisible", "GroupFooterVisible", "DetailVisible", "GroupFieldNo", "DetailCount", "PageFeed", "PageHeight", "PageWidth"}
            d.Columns.Add(s)
        Next
        d.Rows.Add("NO:[F1   ]-[F2     ]", "[F3      ] [F4      ] [F5      ]", "NET:[F6        ]", "", "", "1", "1", "0", "0", "1", "0", "0", "0", "60", "40")
        For Each s As String In {"FieldName", "FieldNo", "Alingment", "OutputFormat", "FieldFunction"}
            f.Columns.Add(s)
        Next
        f.Rows.Add("EvrakSeri", "1", "Left", "", "") : f.Rows.Add("EvrakSira", "2", "Left", "", "")
        f.Rows.Add("StokKodu", "3", "Left", "", "") : f.Rows.Add("Miktar", "4", "Right", "0.00", "")
        f.Rows.Add("Tutar", "5", "Right", "0.00", "") : f.Rows.Add("NetToplam", "6", "Right", "0.00", "")
        ds.WriteXml(sProgramPath & sAd & ".xml")
    End Sub

    ' The text of the last print of template sAd written to the print folder.
    Private Shared Function SonBaski(ByVal sAd As String) As String
        Dim oDosya As FileInfo = New DirectoryInfo("/My Documents/PelleTor Print").GetFiles(sAd & "-*.txt").OrderBy(Function(x) x.LastWriteTimeUtc).LastOrDefault()
        If oDosya Is Nothing Then Return ""
        SonBaski = File.ReadAllText(oDosya.FullName)
        oDosya.Delete()
    End Function

    ' An invoice (open wholesale sale) as frmFis saves it: header row, one stock line, the stock and customer
    ' balances moved; returns cha_RECno.
    Private Shared Function Fatura(ByVal sSeri As String, ByVal nSira As Long, ByVal nRECno As Long) As Long
        Local("INSERT INTO CARI_HESAP_HAREKETLERI (cha_RECno, cha_fileid, cha_tarihi, cha_tip, cha_cinsi, cha_normal_Iade, cha_evrak_tip, cha_satir_no, " &
              "cha_evrakno_seri, cha_evrakno_sira, cha_cari_cins, cha_kod, cha_ciro_cari_kodu, cha_meblag, cha_aratoplam, cha_vergi1, cha_tpoz, bTransfer) " &
              "VALUES (@p0, 51, @p1, 0, 6, 0, 63, 0, @p2, @p3, 0, 'C001', 'C001', 118, 100, 18, 0, 0)", nRECno, Today, sSeri, nSira)
        StokSatiri(4, 1, sSeri, nSira, nRECno * 10, "sth_fat_recid_recno", nRECno)
        Local("UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye = mIslemBakiye + 118 WHERE cari_kod = 'C001'")
        Return nRECno
    End Function

    ' A stock line (2 x S001 for 100 + 18 tax, warehouse 1 -> 2) of the given document type and movement type,
    ' with the stock balance moved as the entry forms move it; sLink names an extra column set to nLink.
    Private Shared Sub StokSatiri(ByVal nEvrakTip As Integer, ByVal nTip As Integer, ByVal sSeri As String, ByVal nSira As Long, ByVal nRECno As Long,
                                  Optional ByVal sLink As String = "sth_satirno", Optional ByVal nLink As Long = 0, Optional ByVal nCins As Integer = 0)
        Local("INSERT INTO STOK_HAREKETLERI (sth_RECno, sth_fileid, sth_tarih, sth_tip, sth_cins, sth_normal_iade, sth_evraktip, sth_satirno, sth_evrakno_seri, " &
              "sth_evrakno_sira, sth_cari_kodu, sth_stok_kod, sth_miktar, sth_tutar, sth_vergi, sth_vergi_pntr, sth_cikis_depo_no, sth_giris_depo_no, bTransfer" &
              If(sLink = "sth_satirno", "", ", " & sLink) & ") VALUES (@p0, 16, @p1, @p2, @p6, 0, @p3, 0, @p4, @p5, 'C001', 'S001', 2, 100, 18, 1, 1, 2, 0" &
              If(sLink = "sth_satirno", "", ", @p7") & ")", nRECno, Today, nTip, nEvrakTip, sSeri, nSira, nCins, nLink)
        StokBakiyeGuncelle(1, "S001", nTip, 2, True)
        If nTip = 2 Then StokBakiyeGuncelle(2, "S001", 0, 2, True)
    End Sub

    ' Shows the list form of type T (FormShow), runs action on it, then Çıkış; answers extra message boxes.
    Private Shared Sub Liste(Of T As Form)(ByVal action As Action(Of T), ByVal ParamArray answers() As TestEnv.DriveStep)
        Dim oSteps As New List(Of TestEnv.DriveStep) From {
            TestEnv.OnForm(Of T)(Sub(f)
                                     action(f)
                                     f.Close()
                                 End Sub)}
        oSteps.AddRange(answers)
        TestEnv.Drive(Sub()
                          Using f As Form = Activator.CreateInstance(Of T)()
                              CallByName(f, "FormShow", CallType.Method)
                          End Using
                      End Sub, oSteps.ToArray())
    End Sub

    ' The list's rows as "RECno|G" texts.
    Private Shared Function Satirlar(ByVal lw As ListView) As String()
        Return lw.Items.Cast(Of ListViewItem)().Select(Function(x) x.Text & "|" & x.SubItems(1).Text).ToArray()
    End Function

    Private Shared Sub Sec(ByVal lw As ListView, ByVal nRECno As Long)
        lw.FocusedItem = lw.Items.Cast(Of ListViewItem)().First(Function(x) x.Text = CStr(nRECno))
    End Sub

    ' Job 41: the invoice list shows a saved invoice with its customer and net; Yazdır prints it to a file,
    ' F.Gönder sends it alone, Gönder sends the rest, Temizle clears the sent ones; Yeni offers the invoice types.
    <Fact>
    Public Sub FaturalarPrintSendAndClear()
        Hazirla()
        Fatura("FA", 1, 1) : Fatura("FA", 2, 2)
        Dim sBaski As String = "", sSatir As String() = Nothing, sGonderildi As String() = Nothing, sSon As String() = Nothing
        Liste(Of frmFaturalar)(Sub(f)
                                   sSatir = {f.lwList.Items(0).SubItems(6).Text, f.lwList.Items(0).SubItems(7).Text}
                                   Sec(f.lwList, 1)
                                   f.cmdYazdir.PerformClick()
                                   sBaski = SonBaski("Fatura")
                                   f.cmdFisSisGonder.PerformClick()
                                   sGonderildi = Satirlar(f.lwList)
                                   f.cmdSisGonder.PerformClick()
                                   f.cmdTemizle.PerformClick()
                                   sSon = Satirlar(f.lwList)
                                   f.cmdYeni.PerformClick()
                               End Sub,
                               TestEnv.OnMessage("Sisteme gönderilmiş kayıtlar silinecektir", "Yes"),
                               TestEnv.OnForm(Of frmFisTipSelect)(Sub(t) t.btnCancel.PerformClick()))
        Assert.Empty(TestEnv.Messages.Where(Function(m) Not m.StartsWith("Sisteme gönderilmiş")))
        Assert.Equal({"C001-Müşteri Bir", "118.00"}, sSatir)
        Assert.Contains("NO:FA   -1", sBaski)
        Assert.Contains("S001          2.00   100.00", sBaski)
        Assert.Contains("NET:    118.00", sBaski)
        Assert.Equal({"1|1", "2|0"}, sGonderildi)
        Assert.Empty(sSon)
        Assert.Equal(2, oSql.Query("SELECT * FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = 'FA'").Rows.Count)
        Assert.Equal(2, oSql.Query("SELECT * FROM STOK_HAREKETLERI WHERE sth_evrakno_seri = 'FA'").Rows.Count)
    End Sub

End Class
