' Handles several actions of the document-entry form that work on one shared set of parallel
' lists: clSTOK_HAREKETLERI, clSTOKLAR, clBEDEN_HAREKETLERI, clCARI_HESAP_HAREKETLERI,
' SipSevk_SIPARISLER and SipSevk_BEDEN_HAREKETLERI. Index i in each list describes the same
' document row. A scanned quantity is spread over matching order-based shipment rows, with amounts
' scaled to the shipped share. The rows can also be written to the local SQL Server CE database as
' stock count results. The form guards closing, stores the last chosen filters, and reads a
' payment plan number from its combo text; errors are trapped with On Error and shown in message
' boxes.
Imports System.Data.SqlServerCe
Imports System.ComponentModel


Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


    ''' <summary>
    ''' Stores the current time of day as text in glb_Timer before calling Bul(True), and shows that
    ''' stored value afterward only when glb_TimerZamanlariniGoster is 1. Any error raised in Bul
    ''' lands in the handler below and is reported in a message box only.
    ''' </summary>
    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click

        On Error GoTo hata
        glb_Timer = Now.TimeOfDay.ToString()

        Bul(True)


        If glb_TimerZamanlariniGoster = 1 Then MsgBox(glb_Timer)
        Exit Sub
hata:
        MsgBox("(cmdBul) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

#Region "BARKOD kısmı için"

#End Region

#Region "SİPARİŞ TAKİP SEVKİYAT İÇİN"

    ''' <summary>
    ''' Merges a newly read line into existing order rows with the same stock code and size, and
    ''' returns True if at least one row matched. The cSTOKLAR and cCARI_HESAP_HAREKETLERI arguments
    ''' are not read here. On error it shows a message and returns the False set at the start.
    ''' </summary>
    Private Function SiparisSevkinIcineEkle(ByVal cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI, ByVal cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI, ByVal cSTOKLAR As clsSTOKLAR, ByVal cCARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI) As Boolean
        Dim yeniPozisyon As Long
        On Error GoTo hata

        Dim i As Long
        Dim dMiktar As Double
        Dim bSipEslesti As Boolean
        Dim sip_yuzdesi As Double
        Dim dist_iliski As clsBEDEN_HAREKETLERI
        Dim dCARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI
        Dim _dist_iliski As clsBEDEN_HAREKETLERI
        Dim dist_SIPARISLER As clsSIPARISLER
        Dim dist_STOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim dist_stokKartlari As clsSTOKLAR

        SiparisSevkinIcineEkle = False

        bSipEslesti = False

        ' dMiktar holds the part of the scanned quantity not yet placed on an order row; each row
        ' with room takes what it can and reduces it.
        dMiktar = cSTOK_HAREKETLERI.sth_miktar

        ' The loop is bounded by clSTOK_HAREKETLERI.Count but reads SipSevk_SIPARISLER,
        ' clBEDEN_HAREKETLERI and clSTOKLAR at the same index, so all of them must be the same
        ' length and kept in step.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1

            ' A row matches when it belongs to an order (sip_evrakno_sira > 0), or out-of-order
            ' rows may be merged (flag 0), and it has the same stock code. Its size number must be
            ' equal too, or the row has size 0 while the read line has size 1.
            If (CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_evrakno_sira > 0 Or glb_bSiparisDisiUrunlerGruplanmasin = 0) And CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_stok_kod = cSTOK_HAREKETLERI.sth_stok_kod And (CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = cBEDEN_HAREKETLERI.BdnHar_BedenNo Or (CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = 0 And cBEDEN_HAREKETLERI.BdnHar_BedenNo = 1)) Then
                ' Only rows that still have room, shipped quantity below ordered minus already
                ' delivered, take any quantity; full rows still count as matched below.
                If CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar < CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar Then
                    ' Example: ordered 10, delivered 4, row already 5, room is 1. A scan of 1 fits
                    ' here; a scan of 3 goes to the Else branch.
                    If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar - CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar >= dMiktar Then
                        ' miktar sipariş miktarından küçük eşit
                        With CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
                            .sth_miktar = .sth_miktar + dMiktar
                            sip_yuzdesi = 0
                            If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar <> 0 Then
                                If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_planlananmiktar <> 0 Then
                                    ' The share is computed against the planned quantity when one
                                    ' is set, else against the ordered quantity; with ordered 0 it
                                    ' stays 0, so amounts become 0.
                                    sip_yuzdesi = .sth_miktar / CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_planlananmiktar
                                Else
                                    sip_yuzdesi = .sth_miktar / CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar
                                End If
                            End If
                        End With
                        ' Size or color totals are kept only for items tracked by color detail or
                        ' by size.
                        If CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_renkDetayli = 1 Or CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_bedenli_takip = 1 Then CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor + dMiktar

                        dMiktar = 0
                    Else
                        ' miktar sipariş miktarından büyük
                        dMiktar = dMiktar - (CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar - CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar)
                        ' Continuing the example: the row is filled to 6 and dMiktar drops from 3
                        ' to 2, left for a later matching row or for the overflow step after the
                        ' loop. The share is 6/10 = 0.6 when no planned quantity is set.
                        CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar
                        If glb_FisSatirAciklama <> "OKUMA_SAYISI" Then CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_aciklama = cSTOK_HAREKETLERI.sth_aciklama & " " & txtBarcode.Text.Trim
                        If CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_renkDetayli = 1 Or CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_bedenli_takip = 1 Then
                            CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar
                        End If
                        If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_planlananmiktar <> 0 Then
                            sip_yuzdesi = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar / CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_planlananmiktar
                        Else
                            sip_yuzdesi = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar / CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar
                        End If

                        ' Remembers the row that was filled to its limit.
                        yeniPozisyon = i
                    End If
                    ' A negative row quantity while chkCikar is enabled clears the row's quantity
                    ' and all money fields instead of scaling them.
                    If CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled Then
                        With CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
                            .sth_miktar = 0
                            .sth_tutar = 0
                            .sth_vergi = 0
                            .sth_iskonto1 = 0
                            .sth_iskonto2 = 0
                            .sth_iskonto3 = 0
                            .sth_iskonto4 = 0
                            .sth_iskonto5 = 0
                            .sth_iskonto6 = 0
                            .sth_miktar2 = 0
                        End With
                    Else
                        With CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
                            ' Every money field is the order's value times the share, e.g. order
                            ' total 200 at share 0.6 gives 120. The loop does not stop once
                            ' dMiktar is 0, so later matching rows with room also get these
                            ' recalculations and the description step below.
                            .sth_tutar = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_tutar * sip_yuzdesi
                            .sth_vergi = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_vergi * sip_yuzdesi
                            .sth_iskonto1 = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_iskonto_1 * sip_yuzdesi
                            .sth_iskonto2 = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_iskonto_2 * sip_yuzdesi
                            .sth_iskonto3 = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_iskonto_3 * sip_yuzdesi
                            .sth_iskonto4 = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_iskonto_4 * sip_yuzdesi
                            .sth_iskonto5 = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_iskonto_5 * sip_yuzdesi
                            .sth_iskonto6 = CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_iskonto_6 * sip_yuzdesi
                            .sth_miktar2 = .sth_miktar
                            If glb_FisSatirAciklama = "BARKOD" Then
                                .sth_aciklama = .sth_aciklama & " " & txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                ' In read-count mode the description holds a counter: empty
                                ' becomes 0, then a numeric value is raised by one per pass.
                                If .sth_aciklama = "" Then .sth_aciklama = 0
                                If IsNumeric(.sth_aciklama) Then .sth_aciklama = CType(.sth_aciklama, Long) + 1
                            End If
                        End With
                    End If
                End If
                ' Set for every matching row, so after the loop yeniPozisyon is the last matching
                ' row in list order unless no row matched.
                bSipEslesti = True
                yeniPozisyon = i
            End If
        Next

        If bSipEslesti Then
            ' When excess shipping is allowed (flag 0), any quantity no rows could take is added
            ' to the last matched row. Its share and amounts are then recomputed, so in the
            ' example that row goes from 6 to 8 and its share from 0.6 to 0.8.
            If glb_SipFazlaGonderilmesin = 0 Then
                If dMiktar > 0 Then
                    CType(clSTOK_HAREKETLERI.Item(yeniPozisyon), clsSTOK_HAREKETLERI).sth_miktar = CType(clSTOK_HAREKETLERI.Item(yeniPozisyon), clsSTOK_HAREKETLERI).sth_miktar + dMiktar
                    If CType(clSTOKLAR.Item(yeniPozisyon), clsSTOKLAR).sto_renkDetayli = 1 Or CType(clSTOKLAR.Item(yeniPozisyon), clsSTOKLAR).sto_bedenli_takip = 1 Then CType(clBEDEN_HAREKETLERI.Item(yeniPozisyon), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI.Item(yeniPozisyon), clsBEDEN_HAREKETLERI).BdnHar_HarGor + dMiktar

                    sip_yuzdesi = 0
                    If CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_miktar <> 0 Then
                        If CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_planlananmiktar <> 0 Then
                            sip_yuzdesi = CType(clSTOK_HAREKETLERI.Item(yeniPozisyon), clsSTOK_HAREKETLERI).sth_miktar / CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_planlananmiktar
                        Else
                            sip_yuzdesi = CType(clSTOK_HAREKETLERI.Item(yeniPozisyon), clsSTOK_HAREKETLERI).sth_miktar / CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_miktar
                        End If
                    End If

                    With CType(clSTOK_HAREKETLERI.Item(yeniPozisyon), clsSTOK_HAREKETLERI)
                        .sth_tutar = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_tutar * sip_yuzdesi
                        .sth_vergi = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_vergi * sip_yuzdesi
                        .sth_iskonto1 = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_iskonto_1 * sip_yuzdesi
                        .sth_iskonto2 = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_iskonto_2 * sip_yuzdesi
                        .sth_iskonto3 = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_iskonto_3 * sip_yuzdesi
                        .sth_iskonto4 = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_iskonto_4 * sip_yuzdesi
                        .sth_iskonto5 = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_iskonto_5 * sip_yuzdesi
                        .sth_iskonto6 = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER).sip_iskonto_6 * sip_yuzdesi
                        .sth_miktar2 = .sth_miktar
                    End With
                End If
            End If
            ' Moves the matched row to the end of all six lists with the same RemoveAt/Add pair on
            ' each, which keeps the indexes aligned across lists.
            If yeniPozisyon >= 0 And glb_bSiparistenSevkteSonOkutulanUrunuEnUsteCek = 1 Then
                dCARI_HESAP_HAREKETLERI = CType(clCARI_HESAP_HAREKETLERI.Item(yeniPozisyon), clsCARI_HESAP_HAREKETLERI)
                dist_STOK_HAREKETLERI = CType(clSTOK_HAREKETLERI.Item(yeniPozisyon), clsSTOK_HAREKETLERI)
                dist_stokKartlari = CType(clSTOKLAR.Item(yeniPozisyon), clsSTOKLAR)
                dist_iliski = CType(clBEDEN_HAREKETLERI.Item(yeniPozisyon), clsBEDEN_HAREKETLERI)
                dist_SIPARISLER = CType(SipSevk_SIPARISLER.Item(yeniPozisyon), clsSIPARISLER)
                _dist_iliski = CType(SipSevk_BEDEN_HAREKETLERI.Item(yeniPozisyon), clsBEDEN_HAREKETLERI)

                clCARI_HESAP_HAREKETLERI.RemoveAt(yeniPozisyon)
                clCARI_HESAP_HAREKETLERI.Add(dCARI_HESAP_HAREKETLERI)
                clSTOK_HAREKETLERI.RemoveAt(yeniPozisyon)
                clSTOK_HAREKETLERI.Add(dist_STOK_HAREKETLERI)
                clSTOKLAR.RemoveAt(yeniPozisyon)
                clSTOKLAR.Add(dist_stokKartlari)
                clBEDEN_HAREKETLERI.RemoveAt(yeniPozisyon)
                clBEDEN_HAREKETLERI.Add(dist_iliski)
                SipSevk_SIPARISLER.RemoveAt(yeniPozisyon)
                SipSevk_SIPARISLER.Add(dist_SIPARISLER)
                SipSevk_BEDEN_HAREKETLERI.RemoveAt(yeniPozisyon)
                SipSevk_BEDEN_HAREKETLERI.Add(_dist_iliski)
            End If
        End If

        Return bSipEslesti
hata:
        MsgBox("(SiparisSevkinIcineEkle) Hata:" & Err.Number & "-" & Err.Description)
    End Function

#End Region

    Private Sub txtBarcode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarcode.KeyDown


    End Sub

    ''' <summary>
    ''' The barcode box turns white while it has focus and gray when it loses it, showing whether
    ''' scans will land there.
    ''' </summary>
    Private Sub txtBarcode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.GotFocus
        txtBarcode.BackColor = Color.White
    End Sub

    Private Sub txtBarcode_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.LostFocus
        txtBarcode.BackColor = Color.Gray
    End Sub

    Private Sub lwList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwList.GotFocus
    End Sub

    ''' <summary>
    ''' Any change to the tab page's Enabled state sends focus back to the barcode box.
    ''' </summary>
    Private Sub TabPage2_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.EnabledChanged
        txtBarcode.Focus()
    End Sub

    ''' <summary>
    ''' Saves the rows as stock count results under the document sequence number in txtEvrakSira. It
    ''' returns True only after all rows are inserted; a failed check or an error returns False.
    ''' </summary>
    Private Function Kaydet_Sayim() As Boolean

        On Error GoTo hata

        Dim _Tmp As SqlCeCommand
        Dim cCmts As clsSAYIM_SONUCLARI
        Dim i As Long
        Dim lBedenNumarasi As Long, lRenkNumarasi As Long

        Kaydet_Sayim = False

        cCmts = New clsSAYIM_SONUCLARI(True)

        ' Checks run before anything is written: at least one row, a depot number above 0, and a
        ' numeric sequence number.
        If clSTOK_HAREKETLERI.Count = 0 Then
            MsgBox("Hiç detay girilmemiş!", 64)
            Exit Function
        End If
        If cDEPOLAR_Cikis.dep_no <= 0 Then
            MsgBox("Lütfen depo seçiniz!", 64)
            Exit Function
        End If

        If Not IsNumeric(txtEvrakSira.Text) Then
            MsgBox("Evrak sıra numarası sayısal değil!", 64)
            Exit Function
        End If

        _Tmp = New SqlCeCommand

        _Tmp.Connection = dbConnCE
        ' Existing count rows for this document number are deleted first, so saving the same
        ' document again replaces its rows instead of adding duplicates.
        _Tmp.CommandText = "DELETE FROM SAYIM_SONUCLARI WHERE sym_evrakno = @sym_evrakno"
        _Tmp.Parameters.AddWithValue("@sym_evrakno", CType(txtEvrakSira.Text, Long))

        _Tmp.ExecuteNonQuery()
        _Tmp.Dispose()

        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            cCmts = New clsSAYIM_SONUCLARI(True)

            cCmts.sym_evrakno = txtEvrakSira.Text
            ' Line numbers start at 0 and follow the list order; the date part alone is stored.
            cCmts.sym_satirno = i
            cCmts.sym_tarihi = dtTarih.Value.Date
            cCmts.sym_depono = cDEPOLAR_Cikis.dep_no

            lBedenNumarasi = 0
            lRenkNumarasi = 0

            cCmts.sym_Stokkodu = CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_kod
            cCmts.sym_reyonkodu = 0 : cCmts.sym_rafkodu = txtRafKodu.Text : cCmts.sym_koridorkodu = 0

            ' The numeric flag is treated as a Boolean, so any nonzero value counts. Size tracking
            ' is tested first and wins over color detail.
            If CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_bedenli_takip Then
                lBedenNumarasi = ((CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo - 1) Mod 40) + 1

                ' Size-tracked items pack size and color into one number, (color - 1) * 40 + size,
                ' size 1 to 40. For 85: size (84 Mod 40) + 1 = 5, color (84 \ 40) + 1 = 3; for 40:
                ' size 40, color 1.
                lRenkNumarasi = ((CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo - 1) \ 40) + 1
            ElseIf CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_renkDetayli Then
                ' For color-only items the stored number is the color itself and size stays 0;
                ' items with neither flag store 0 for both.
                lRenkNumarasi = CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo
            End If
            cCmts.sym_bedenno = lBedenNumarasi
            cCmts.sym_renkno = lRenkNumarasi

            With CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
                cCmts.sym_miktar1 = .sth_miktar
                cCmts.sym_birim_pntr = .sth_birim_pntr
                cCmts.sym_parti_kodu = .sth_parti_kodu
                cCmts.sym_lot_no = .sth_lot_no
            End With
            ' Each row is inserted separately; if one fails, the handler stops the loop and rows
            ' inserted before it stay saved.
            cCmts.Insert_Local()
        Next

        Return True
hata:
        MsgBox("(Kaydet_Sayim) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Closing is refused while bWorking is set. If nothing is saved yet, the user must answer Yes
    ''' (style 36, a Yes/No question) or the close is cancelled.
    ''' </summary>
    Private Sub frmFis_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If bWorking Then
            MsgBox("İşlem devam ediyor. Formdan çıkamazsınız.", 64)
            e.Cancel = True
            Exit Sub
        End If

        If bSaved = False Then
            If MsgBox("Yaptığınız işlemler iptal edilecektir. Fişten çıkmak istediğinizden emin misiniz?", 36, "Çıkış?") = MsgBoxResult.Yes Then
            Else
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The timer is stopped and disposed only once closing is certain, so a cancelled close
        ' leaves it running.
        Timer1.Enabled = False

        Timer1.Dispose()

        ' Each of the three filters stores its last combo text when its flag is 1 and stores an
        ' empty value otherwise, clearing any earlier choice.
        If glb_bStkScmndeSonKtgriScliGlsn = 1 Then
            sSeciliSonKategori = cboKategori.Text
            SaveSetting("sSeciliSonKategori", sSeciliSonKategori)
        Else
            SaveSetting("sSeciliSonKategori", "")
        End If

        If glb_bStkScmndeSonAnaGpScliGlsn = 1 Then
            sSeciliSonAnaGrup = cboAnaGrup.Text
            SaveSetting("sSeciliSonAnaGrup", sSeciliSonAnaGrup)
        Else
            SaveSetting("sSeciliSonAnaGrup", "")
        End If


        If glb_bStkScmndeSonAltGpScliGlsn = 1 Then
            sSeciliSonAltGrup = cboAltGrup.Text
            SaveSetting("sSeciliSonAltGrup", sSeciliSonAltGrup)
        Else
            SaveSetting("sSeciliSonAltGrup", "")
        End If

        ' Clears the shared reason text so it is not carried into the next form.
        glb_sArizaSebebi = ""

    End Sub

    ''' <summary>
    ''' Reads the payment plan number as the text before the first comma of the combo, e.g. "3,..."
    ''' gives 3. A first part that is not numeric, or empty text, gives 0.
    ''' </summary>
    Private Function GetCariOdemePlanNo() As Long
        Dim teCariOdemePlanNo As Long
        teCariOdemePlanNo = 0
        If IsNumeric(Split(cboODEMEPLANI.Text, ",")(0)) Then teCariOdemePlanNo = CType(Split(cboODEMEPLANI.Text, ",")(0), Long)
        If IsNumeric(teCariOdemePlanNo) = False Then teCariOdemePlanNo = 0
        Return teCariOdemePlanNo
    End Function
End Class
