' Lets the user pull an existing order into the document being edited on this form and turns the
' order's lines into pending movement rows. The click handler checks the depot and may ask for an
' account. It then opens the order picker and rejects an order that is already loaded. Next it
' loads the order's account and its ten description lines from the remote SqlClient database or
' the local SQL CE database, and appends the picked lines to the three index-aligned SipSevk_
' lists. SiparisiYerlestir then rebuilds the four cl movement lists from those lists, dropping
' lines with nothing left to deliver, and RefreshDetay redraws the detail. Both methods share form
' state such as EvrakTuru, cCARI_HESAPLAR and the SipSevk_ and cl lists, and they open the remote
' connection only when it is closed.
Imports CyneTec.modMain
Imports CyneTec.modDefinitions
Imports CyneTec.modUtility

Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmFis

    Inherits System.Windows.Forms.Form



    'Siparisi Secme Islemi
    Private Sub cmdSiparisSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiparisSelect.Click
        ' Any runtime error jumps to ErrorHandler, which closes any open readers and the remote
        ' connection this call opened, then reports Err.Number and Err.Description.
        On Error GoTo ErrorHandler
        ' Set to True only after this method itself opened dbConn through StartDBConn. It decides
        ' whether StopDBConn is called, so a connection that was already open is left open.
        Dim DBConnState As Boolean
        Dim SipCariKod As String
        Dim iCariRecNo As Long
        Dim SQLReader As SqlClient.SqlDataReader
        Dim sReader As SqlServerCe.SqlCeDataReader

        ' An exit depot must be chosen first. A dep_no of 0 means none, and the picker later
        ' receives this value as its DepoNo.
        If cDEPOLAR_Cikis.dep_no = 0 Then
            MsgBox("Lütfen öncelikle depo seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Only these ten document types support picking an order. For any other type the handler
        ' does nothing beyond the depot check.
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Or _
           EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
           EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
           EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
           EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
           EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or _
           EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or _
           EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or _
           EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
           EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then

            Dim sForm2 As frmSiparisSelect2
            Dim sForm3 As frmCariSipSelect

            ' Created up front, so every early exit below has to dispose it.
            sForm2 = New frmSiparisSelect2

            Dim i As Long = 0

            ' When this setting is nonzero, the account step is skipped entirely and SipCariKod is
            ' still unassigned when it reaches FormSelectEvrak.
            If glb_bSiparisSecimindeTumSiparislerListelensin = 0 Then
                ' When no account is on the document yet, sales and purchase documents ask the
                ' user to pick one. A depot transfer has no account and instead requires two
                ' different depots.
                If cCARI_HESAPLAR.cari_RECno = 0 Then
                    If EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Then
                        sForm3 = New frmCariSipSelect
                        With sForm3
                            'Onay verildiyse sip selecte gidiyo.cari beraber getiriyor carisistemi Not 29.01.2013 Cuma
                            .FormShow(EvrakTuru, cDEPOLAR_Cikis.dep_no)
                            ' Cancelling the account picker aborts the whole selection, and both
                            ' forms are disposed.
                            If .Result = MsgBoxResult.Ok Then
                                SipCariKod = .CariKod
                            Else
                                sForm3.Dispose()
                                sForm2.Dispose()
                                Exit Sub
                            End If
                        End With
                        sForm3.Dispose()
                        sForm3 = Nothing
                    Else
                        ' For a transfer, equal exit and entry depots (for example both 0, or both
                        ' 5) are treated as no entry depot chosen yet.
                        If cDEPOLAR_Cikis.dep_no = cDEPOLAR_Giris.dep_no Then
                            MsgBox("Lütfen depo seçiniz!", MsgBoxStyle.Information)
                            sForm2.Dispose()
                            Exit Sub
                        End If
                    End If
                Else
                    ' An account is already on the document, so its code is passed to the order
                    ' picker.
                    SipCariKod = cCARI_HESAPLAR.cari_kod
                End If
            End If

            With sForm2
                ' Both depots are set before FormSelectEvrak is called. The picker's Result,
                ' series, sequence, account code and three lists are read only after that call
                ' returns.
                .DepoNo = cDEPOLAR_Cikis.dep_no
                .DepoNo2 = cDEPOLAR_Giris.dep_no
                .FormSelectEvrak(EvrakTuru, SipCariKod)

                If .Result = MsgBoxResult.Ok Then

                    Dim SiparisMessageResult As MsgBoxResult
                    Dim SiparislerTotal As Long = SipSevk_SIPARISLER.Count - 1
                    ' Warns once if any loaded line already has a positive quantity. Exit For
                    ' stops the scan after the first such line whichever answer is given, and
                    ' answering No leaves everything unchanged.
                    For i = 0 To SiparislerTotal
                        If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar > 0 Then
                            SiparisMessageResult = MsgBox("Daha önce okuttugunuz sipariş miktarları sıfırlanacak! İşleme devam etmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo)
                            If SiparisMessageResult = MsgBoxResult.No Then
                                sForm2.Dispose()
                                Exit Sub
                            End If
                            Exit For
                        End If
                    Next

                    SiparislerTotal = SipSevk_SIPARISLER.Count - 1
                    ' The duplicate guard compares only the first line of the picked order against
                    ' every loaded line, by sip_RECno. It relies on the picker returning at least
                    ' one line, because Item(0) on an empty list raises an error that ErrorHandler
                    ' reports.
                    For i = 0 To SiparislerTotal
                        If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_RECno = CType(.clSIPARISLER.Item(0), clsSIPARISLER).sip_RECno Then
                            MsgBox("Sipariş listede mevcut. Tekrar eklenemez !", MsgBoxStyle.Information)
                            sForm2.Dispose()
                            Exit Sub
                        End If
                    Next

                    ' Kept in form fields; the document-number option further down builds its text
                    ' from these two values.
                    Sip_EvrakSeri = .Sip_EvrakSeri
                    Sip_EvrakSira = .Sip_EvrakSira

                    ' A depot transfer carries no account, so the account reload runs only for the
                    ' other types.
                    If EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Then
                        ' The picker reports the order's account by code. Its record number is
                        ' looked up either remotely or in the local CE database, depending on
                        ' glb_OnlineCariKart, and the full account is then loaded by that number.
                        If glb_OnlineCariKart = 1 Then
                            If dbConn.State <> ConnectionState.Open Then
                                If StartDBConn() = False Then
                                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                                    sForm2.Dispose()
                                    Exit Sub
                                Else
                                    DBConnState = True
                                End If
                            End If

                            Dim cmd As New SqlClient.SqlCommand
                            cmd.Connection = dbConn
                            cmd.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod=@cari_kod"
                            cmd.Parameters.AddWithValue("@cari_kod", If(.sCariKod, ""))

                            ' IfDBNull maps a DBNull result to 0 before the number is stored on
                            ' cCARI_HESAPLAR.
                            iCariRecNo = IfDBNull(cmd.ExecuteScalar, 0)
                            ' Closes the connection at once if this call opened it. DBConnState
                            ' stays True afterwards, and the description step below reopens dbConn
                            ' if it finds it closed.
                            If DBConnState = True Then StopDBConn()

                            cCARI_HESAPLAR.cari_RECno = iCariRecNo
                            ' If the account cannot be loaded, the selection stops before any
                            ' order line is added, but Sip_EvrakSeri and Sip_EvrakSira have
                            ' already been overwritten by then.
                            If cCARI_HESAPLAR.Select_Online = False Then
                                MsgBox("Cari kart yüklenemedi. Lütfen tekrar deneyiniz", MsgBoxStyle.Information)
                                sForm2.Dispose()
                                Exit Sub
                            End If
                        Else
                            Dim cmd As New SqlServerCe.SqlCeCommand
                            cmd.Connection = dbConnCE
                            cmd.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod=@cari_kod"
                            cmd.Parameters.AddWithValue("@cari_kod", If(.sCariKod, ""))

                            iCariRecNo = IfDBNull(cmd.ExecuteScalar, 0)
                            cmd.Dispose()

                            cCARI_HESAPLAR.cari_RECno = iCariRecNo
                            If cCARI_HESAPLAR.Select_Local = False Then
                                MsgBox("Cari kart yüklenemedi. Lütfen tekrar deneyiniz", MsgBoxStyle.Information)
                                sForm2.Dispose()
                                Exit Sub
                            End If
                        End If
                        ' Shows the order's account on the header, replacing whatever these two
                        ' fields held.
                        txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
                        txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1
                    End If

                    lblSipEvrakSeri.Text = .Sip_EvrakSeri
                    lblSipEvrakSira.Text = .Sip_EvrakSira

                    ' Reads the order's header descriptions from EVRAK_ACIKLAMALARI, from the
                    ' remote database when glb_SipSevkOnlineSec is 1 and locally otherwise. The
                    ' filter uses the order's movement type, series and sequence, with egk_dosyano
                    ' fixed at 21.
                    If glb_SipSevkOnlineSec = 1 Then
                        If dbConn.State <> ConnectionState.Open Then
                            If StartDBConn() = False Then
                                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                                sForm2.Dispose()
                                Exit Sub
                            Else
                                DBConnState = True
                            End If
                        End If

                        Dim cmd As New SqlClient.SqlCommand

                        cmd.Connection = dbConn
                        ' Only the series is passed as a parameter. sip_tip and Sip_EvrakSira are
                        ' numbers, turned into text with CStr and concatenated into the SQL.
                        cmd.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5," & _
                                "egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 " & _
                                "FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = 21 AND egk_hareket_tip = " & CStr(.sip_tip) & _
                                " AND egk_evr_seri = @evr_seri AND egk_evr_sira = " & CStr(.Sip_EvrakSira)
                        cmd.Parameters.AddWithValue("@evr_seri", If(.Sip_EvrakSeri, ""))

                        SQLReader = cmd.ExecuteReader()
                        ' At most one row is read. When no row matches, the ten description boxes
                        ' keep whatever they held before, and DBNull columns become empty strings.
                        If SQLReader.Read Then
                            txtAciklama1.Text = IfDBNull(SQLReader.Item("egk_evracik1"), "")
                            txtAciklama2.Text = IfDBNull(SQLReader.Item("egk_evracik2"), "")
                            txtAciklama3.Text = IfDBNull(SQLReader.Item("egk_evracik3"), "")
                            txtAciklama4.Text = IfDBNull(SQLReader.Item("egk_evracik4"), "")
                            txtAciklama5.Text = IfDBNull(SQLReader.Item("egk_evracik5"), "")
                            txtAciklama6.Text = IfDBNull(SQLReader.Item("egk_evracik6"), "")
                            txtAciklama7.Text = IfDBNull(SQLReader.Item("egk_evracik7"), "")
                            txtAciklama8.Text = IfDBNull(SQLReader.Item("egk_evracik8"), "")
                            txtAciklama9.Text = IfDBNull(SQLReader.Item("egk_evracik9"), "")
                            txtAciklama10.Text = IfDBNull(SQLReader.Item("egk_evracik10"), "")
                        End If
                        SQLReader.Close()
                        cmd.Dispose()
                        ' Pairs with the StartDBConn just above, so the connection ends in the
                        ' state this step found it in.
                        If DBConnState = True Then StopDBConn()

                    Else
                        Dim sCmd As New SqlServerCe.SqlCeCommand

                        sCmd.Connection = dbConnCE
                        sCmd.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5," & _
                                "egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 " & _
                                "FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = 21 AND egk_hareket_tip = " & CStr(.sip_tip) & _
                                " AND egk_evr_seri = @evr_seri AND egk_evr_sira = " & CStr(.Sip_EvrakSira)
                        sCmd.Parameters.AddWithValue("@evr_seri", If(.Sip_EvrakSeri, ""))

                        sReader = sCmd.ExecuteReader()
                        If sReader.Read Then
                            txtAciklama1.Text = IfDBNull(sReader.Item("egk_evracik1"), "")
                            txtAciklama2.Text = IfDBNull(sReader.Item("egk_evracik2"), "")
                            txtAciklama3.Text = IfDBNull(sReader.Item("egk_evracik3"), "")
                            txtAciklama4.Text = IfDBNull(sReader.Item("egk_evracik4"), "")
                            txtAciklama5.Text = IfDBNull(sReader.Item("egk_evracik5"), "")
                            txtAciklama6.Text = IfDBNull(sReader.Item("egk_evracik6"), "")
                            txtAciklama7.Text = IfDBNull(sReader.Item("egk_evracik7"), "")
                            txtAciklama8.Text = IfDBNull(sReader.Item("egk_evracik8"), "")
                            txtAciklama9.Text = IfDBNull(sReader.Item("egk_evracik9"), "")
                            txtAciklama10.Text = IfDBNull(sReader.Item("egk_evracik10"), "")
                        End If
                        sReader.Close()
                        sReader.Dispose()

                        sCmd.Dispose()
                    End If

                    ' The picker's three lists are parallel, so item i of each is appended
                    ' together. This keeps SipSevk_SIPARISLER, SipSevk_BEDEN_HAREKETLERI and
                    ' SipSevk_STOKLAR index-aligned, which SiparisiYerlestir relies on.
                    For i = 0 To .clSIPARISLER.Count - 1
                        SipSevk_SIPARISLER.Add(.clSIPARISLER(i))
                        SipSevk_BEDEN_HAREKETLERI.Add(.clBEDEN_HAREKETLERI(i))
                        SipSevk_STOKLAR.Add(.clSTOKLAR(i))
                    Next 'i
                    ' Rebuilds the movement lists from every loaded order, old and new, before the
                    ' list columns are resized and the detail is redrawn.
                    SiparisiYerlestir()
                    lwList.Columns(4).Width = 80
                    lwList.Columns(5).Width = 80

                    Call RefreshDetay()

                    ' Optionally copies the order number into the document number. For example,
                    ' series "A" with sequence 15 gives txtEvrakSeri "A15" and a sequence of "1".
                    If glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz = 1 Then
                        txtEvrakSeri.Text = Sip_EvrakSeri & CStr(Sip_EvrakSira)
                        txtEvrakSira.Text = CStr(1)
                    End If

                End If
            End With
            ' Reached after both OK and cancel in the order picker. A cancel simply falls through
            ' to here and returns focus to the barcode box.
            sForm2.Dispose()
            sForm2 = Nothing

            txtBarcode.Focus()
        End If

        Exit Sub

' Cleanup handles readers that were never created, since both start as Nothing.
ErrorHandler:
        If Not sReader Is Nothing Then sReader.Close()
        If Not SQLReader Is Nothing Then SQLReader.Close()
        If DBConnState = True Then StopDBConn()

        MsgBox("(cmdSiparisSelect) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Walks SipSevk_SIPARISLER with a manual index so that lines can be removed in place. It
    ''' rebuilds the cl lists so that item i of each matches item i of the SipSevk_ lists.
    ''' </summary>
    Private Sub SiparisiYerlestir()
        On Error GoTo ErrorHandler

        Dim cSTOK_HAREKETLERI As New clsSTOKLAR(True, False)
        Dim cSTOK_HAREKETLERI_STOKHAR As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim cSTOK_HAREKETLERI_BEDENHAR As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim cSTOK_HAREKETLERI_CARIHAR As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")

        Dim DBConnState As Boolean = False

        ' The four cl lists are emptied first, so an early exit such as a failed remote connection
        ' leaves them empty rather than holding stale rows.
        clCARI_HESAP_HAREKETLERI = New ArrayList
        clSTOK_HAREKETLERI = New ArrayList
        clBEDEN_HAREKETLERI = New ArrayList
        clSTOKLAR = New ArrayList

        Dim i As Long = 0

        While i <= SipSevk_SIPARISLER.Count - 1
            Dim z As Integer

            Dim dKalanMiktar As Double
            Dim dVergiOranı As Double

            ' Header values come from whichever line sits at index 0. If that line is removed
            ' below, i stays 0 and the next line's values are applied in its place.
            If i = 0 Then
                ' A sip_opno of 0 means no payment plan. A nonzero value selects the combo item
                ' whose text before the first comma is that number, for example an item "3,..."
                ' for sip_opno 3. If no item matches, the selection is left unchanged.
                If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_opno > 0 Or CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_opno < 0 Then
                    Dim OdemePlani As String
                    For z = 0 To cboODEMEPLANI.Items.Count - 1
                        OdemePlani = Split(CStr(cboODEMEPLANI.Items.Item(z)), ",")(0)
                        If IsNumeric(OdemePlani) = True Then
                            If CLng(OdemePlani) = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_opno Then
                                cboODEMEPLANI.SelectedIndex = z
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' Same remote-or-local choice as for the account: glb_OnlineCariKart decides
                ' whether dbConn or dbConnCE answers the lookup.
                If glb_OnlineCariKart = 1 Then
                    If dbConn.State <> ConnectionState.Open Then
                        If StartDBConn() = False Then
                            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                            ' Returns without building any movement rows.
                            Exit Sub
                        Else
                            DBConnState = True
                        End If
                    End If

                    Dim cmd As New SqlClient.SqlCommand

                    cmd.Connection = dbConn

                    ' Of the document types, only the open export invoice looks anything up here.
                    ' The order's export/import code is resolved to an IHRACAT_DOSYALARI record,
                    ' and a code is shown only when a record number above 0 is found.
                    If EvrakTuru = typEvrakTuru.Irsaliye_Ithalat Then
                    ElseIf EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then
                        'AÇIK İHRACAT FATURASI
                        Dim iIhrRecNo As Long

                        cmd.CommandText = "SELECT ihr_RECno FROM IHRACAT_DOSYALARI WHERE ihr_kodu = @ihr_kodu"
                        cmd.Parameters.AddWithValue("@ihr_kodu", If(CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_Exp_Imp_Kodu, ""))

                        iIhrRecNo = IfDBNull(cmd.ExecuteScalar, 0)

                        cIHRACAT_DOSYALARI.ihr_RECno = iIhrRecNo
                        ' A failed load still writes ihr_kodu to the box after the message, so the
                        ' box shows whatever cIHRACAT_DOSYALARI holds at that point.
                        If cIHRACAT_DOSYALARI.ihr_RECno > 0 Then
                            If cIHRACAT_DOSYALARI.Select_Online = False Then
                                MsgBox("İhracat kodu yüklenemedi. Lütfen tekrar deneyiniz", MsgBoxStyle.Information)
                            End If
                            txtIhracatKodu.Text = cIHRACAT_DOSYALARI.ihr_kodu
                        End If
                    End If

                    cmd.Dispose()

                    ' Reset so that the error handler does not stop a connection that has already
                    ' been closed here.
                    If DBConnState = True Then StopDBConn()
                    DBConnState = False
                Else
                    Dim cmd As New SqlServerCe.SqlCeCommand
                    cmd.Connection = dbConnCE

                    If EvrakTuru = typEvrakTuru.Irsaliye_Ithalat Then
                    ElseIf EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then
                        'AÇIK İHRACAT FATURASI
                        Dim iIhrRecNo As Long

                        cmd.CommandText = "SELECT ihr_RECno FROM IHRACAT_DOSYALARI WHERE ihr_kodu = @ihr_kodu"
                        cmd.Parameters.AddWithValue("@ihr_kodu", If(CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_Exp_Imp_Kodu, ""))

                        iIhrRecNo = IfDBNull(cmd.ExecuteScalar, 0)

                        cIHRACAT_DOSYALARI.ihr_RECno = iIhrRecNo
                        If cIHRACAT_DOSYALARI.ihr_RECno > 0 Then
                            If cIHRACAT_DOSYALARI.Select_Local = False Then
                                MsgBox("İhracat kodu yüklenemedi. Lütfen tekrar deneyiniz", MsgBoxStyle.Information)
                            End If
                            txtIhracatKodu.Text = cIHRACAT_DOSYALARI.ihr_kodu
                        End If
                    End If

                    cmd.Dispose()

                End If
            End If

            dVergiOranı = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_vergi / CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_tutar

            ' For a line with a size record, the order totals are replaced by that size's figures.
            ' The original sip_miktar is kept in sip_planlananmiktar, and the quantity and
            ' delivered amount come from BdnHar_HarGor and BdnHar_TesMik. These writes change the
            ' clsSIPARISLER items held in SipSevk_SIPARISLER.
            If CType(SipSevk_BEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_RECno > 0 Then
                CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_planlananmiktar = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar
                CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar = CType(SipSevk_BEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor
                CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar = CType(SipSevk_BEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_TesMik
            Else
                CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_planlananmiktar = 0
            End If

            ' The remaining quantity decides whether the line is offered. Ordered 10 with 10
            ' delivered gives 0, and the line is dropped; ordered 10 with 4 delivered gives 6, and
            ' the line is kept.
            dKalanMiktar = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar

            If dKalanMiktar <= 0 Then
                ' Removes the same index from all three SipSevk_ lists to keep them aligned. i is
                ' not advanced, because the next line has shifted into position i.
                SipSevk_SIPARISLER.RemoveAt(i)
                SipSevk_STOKLAR.RemoveAt(i)
                SipSevk_BEDEN_HAREKETLERI.RemoveAt(i)
            Else

                ' The new stock movement row starts with zero quantity, amount, tax, discounts and
                ' expenses. From the order line it takes only identifying data: stock code,
                ' description, tax and unit pointers, and project. It also takes the current
                ' responsibility centre and the delivery date without its time.
                cSTOK_HAREKETLERI_STOKHAR = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")

                With cSTOK_HAREKETLERI_STOKHAR
                    .sth_stok_kod = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_stok_kod
                    .sth_aciklama = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_aciklama
                    .sth_vergi = 0
                    .sth_vergi_pntr = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_vergi_pntr
                    .sth_tutar = 0
                    .sth_miktar = 0
                    .sth_miktar2 = 0
                    .sth_birim_pntr = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_birim_pntr
                    .sth_proje_kodu = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_projekodu
                    .sth_stok_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
                    .sth_iskonto1 = 0
                    .sth_iskonto2 = 0
                    .sth_iskonto3 = 0
                    .sth_iskonto4 = 0
                    .sth_iskonto5 = 0
                    .sth_iskonto6 = 0
                    .sth_masraf1 = 0
                    .sth_masraf2 = 0
                    .sth_masraf3 = 0
                    .sth_masraf4 = 0
                    .sth_malkbl_sevk_tarihi = dtTeslimTarihi.Value.Date
                    ' The order's record number links the row back to the order. A depot transfer
                    ' stores it in the branch-order field, and every other type stores it in the
                    ' ordinary order field.
                    If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Then
                        .sth_subesip_recid_recno = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_RECno
                    Else
                        .sth_sip_recid_recno = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_RECno
                    End If
                End With

                cSTOK_HAREKETLERI_BEDENHAR = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

                ' The matching size movement carries the order line's size number, a zero quantity
                ' and type "S".
                With cSTOK_HAREKETLERI_BEDENHAR
                    .BdnHar_BedenNo = CType(SipSevk_BEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo
                    .BdnHar_HarGor = 0
                    .BdnHar_Tipi = "S"
                End With

                ' An empty account movement is added as well, so that all four cl lists keep the
                ' same length and index as the kept order lines.
                cSTOK_HAREKETLERI_CARIHAR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")

                clCARI_HESAP_HAREKETLERI.Add(cSTOK_HAREKETLERI_CARIHAR)

                clSTOK_HAREKETLERI.Add(cSTOK_HAREKETLERI_STOKHAR)
                clBEDEN_HAREKETLERI.Add(cSTOK_HAREKETLERI_BEDENHAR)
                clSTOKLAR.Add(SipSevk_STOKLAR.Item(i))

                i = i + 1
            End If

            ' A full garbage collection runs on every pass, whether the line was kept or removed,
            ' so its cost grows with the number of order lines.
            GC.Collect()

        End While

        Exit Sub

' Stops only a connection this call opened and still holds. The cl lists may be partly built when
' an error lands here.
ErrorHandler:
        If DBConnState = True Then StopDBConn()
        MsgBox("(SiparisiYerlestir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


End Class
