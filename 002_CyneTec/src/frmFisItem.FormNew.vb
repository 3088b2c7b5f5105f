' Opens the line-entry dialog of a document form for one stock item and fills in the balances
' shown on it. FormNew checks the document's preconditions and then finds the item. It looks the
' code up as a barcode and then as a stock code, or it lets the user pick a stock. It then either
' saves the line at once or sets the payment plan and balances and shows the form modally.
' GetSiparisBakiye works from in-memory order and movement lists for the current stock, cSTOKLAR,
' so that item must be resolved first. GetStokSiparisBakiye asks the database for open order
' quantity, opening the shared connection only if it is closed.
Imports System.Data.SqlClient


Partial Public Class frmFisItem

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 0 when the order list is empty, even if matching movements exist. Otherwise it
    ''' returns the undelivered quantity of matching orders minus the matching movement quantities,
    ''' which can go negative.
    ''' </summary>
    Private Function GetSiparisBakiye() As Double
        Dim I As Integer
        Dim dSiparisMiktari As Double
        Dim dSatisMiktari As Double
        Dim dBakiye As Double
        If SipSevk_SIPARISLER.Count <= 0 Then
            GetSiparisBakiye = 0
            Exit Function
        End If

        For I = 0 To SipSevk_SIPARISLER.Count - 1
            If CType(SipSevk_SIPARISLER(I), clsSIPARISLER).sip_stok_kod = cSTOKLAR.sto_kod Then
                ' Each matching entry is added to the running total.
                ' Example: ordered 10 with 4 delivered, and a movement of 3, gives 10 - 4 - 3 = 3.
                dSiparisMiktari += CType(SipSevk_SIPARISLER(I), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER(I), clsSIPARISLER).sip_teslim_miktar
            End If
        Next

        ' Only movements whose stock code equals the current stock are subtracted.
        For I = 0 To clSTOK_HAREKETLERI.Count - 1
            If CType(clSTOK_HAREKETLERI(I), clsSTOK_HAREKETLERI).sth_stok_kod = cSTOKLAR.sto_kod Then
                dSatisMiktari += CType(clSTOK_HAREKETLERI(I), clsSTOK_HAREKETLERI).sth_miktar
            End If
        Next
        dBakiye = dSiparisMiktari - dSatisMiktari
        GetSiparisBakiye = dBakiye
    End Function


    ''' <summary>
    ''' Returns 0 unless glb_OnlineStokKartlari is 1. It also returns 0 when the connection cannot
    ''' be opened, or when the query throws before a value is read, because the Catch is empty.
    ''' </summary>
    Private Function GetStokSiparisBakiye(ByVal sip_depono As Long, ByVal sto_kod As String) As Double
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader, ex As Exception
        Dim bNewConn As Boolean = False
        Dim mMiktar As Double
        Dim iSipTip As Integer

        ' Purchase documents look at order type 1, and all other documents keep the default 0.
        If EvrakTuruAlisMi(EvrakTuru) Then
            iSipTip = 1
        End If

        If glb_OnlineStokKartlari = 1 Then
            ' bNewConn records whether this call opened the connection, so Finally closes only a
            ' connection it opened and leaves an already open one alive.
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information) : Exit Function
                bNewConn = True
            End If
            Try

                cmd = New SqlClient.SqlCommand
                With cmd
                    .Connection = dbConn
                    ' Counts only rows for this stock, order type and warehouse, of kind 0 or 3,
                    ' that are not fully delivered and not closed.
                    .CommandText = " SELECT     SUM(sip_miktar) AS mMiktar " & _
                    " FROM         SIPARISLER WITH (NOLOCK)" & _
                     " WHERE     (sip_stok_kod = @sto_kod) AND (sip_tip = " & iSipTip & ") AND (sip_depono = " & sip_depono & ") AND (sip_cins = 0 OR " & _
                    "                    sip_cins = 3) AND (sip_miktar > sip_teslim_miktar) AND (sip_kapat_fl = 0)"
                    .Parameters.AddWithValue("@sto_kod", If(sto_kod, ""))
                End With
                reader = cmd.ExecuteReader
                If reader.Read = True Then
                    ' SUM yields NULL when no row matches, and IfDBNull with 0 covers that case.
                    mMiktar = IfDBNull(reader("mMiktar"), 0)
                End If
                reader.Close()
            Catch ex
            Finally
                If bNewConn Then StopDBConn()
            End Try
        Else

        End If

        ' Format turns the sum into a string with two decimals, which is converted back to Double
        ' on return; for example, 1.236 becomes "1.24".
        GetStokSiparisBakiye = Format(mMiktar, "#,##0.00")
    End Function

    ''' <summary>
    ''' Any runtime error jumps to L5, which shows the error number and description and leaves.
    ''' </summary>
    Public Sub FormNew(Optional ByVal sBarcode As String = "")
        On Error GoTo L5
        hxd_bBirimliBarkod = False
        Dim bNewBarkodAlindi As Boolean = False
        ' The listed warehouse, count, production-entry, virman and consumption document types are
        ' exempt from the customer requirement.
        If bCariSecimiZorunlu Then
            If Not EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi And Not EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And Not EvrakTuru = typEvrakTuru.Sayim_Sayim And Not _
                EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi And Not EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi And Not EvrakTuru = typEvrakTuru.AmbarFisi_StokVirmanFisi And Not EvrakTuru = typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi Then

                If cCARI_HESAPLAR.cari_kod = "" Then
                    MsgBox("İlk Önce bir cari seçmelisiniz!", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        End If

        ' For inter-warehouse document types, the source and target warehouses must differ.
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Or EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Or EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi Then
            If DepoNo = DepoNo2 Then
                MsgBox("Lürfen depo seçinz. İki depo farklı olmak zorunda!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        Me.Text = GetEvrakTuruKisa(EvrakTuru) & "*"

        LoadCombo_Vergi()
        LoadIskonto()

        txtMiktar.Text = 1

        glb_Timer = glb_Timer & vbCrLf & "Barkod aramadan önce" & Now.TimeOfDay.ToString
        Dim I As Long, sToken As String
        Dim Form As frmBarkodTanimla
        ' A given code is tried as a barcode and then as a stock code; with no code, the user
        ' picks a stock.
        If sBarcode <> "" Then
L2L2L2L2L2:
            ' Cleared before each lookup so that a connection failure aborts instead of falling
            ' through to the next lookup.
            bConnError = False
            If FindBarcode(sBarcode) = True Then
                bNewBarkodAlindi = True
                GoTo L3
            Else
                If bConnError = True Then
                    Exit Sub
                Else
                    If FindStokCode(sBarcode) = True Then
                        GoTo L1
                    Else
                        If bConnError = True Then
                            Exit Sub
                        Else
                            If glb_YeniBarkodTanimla = 0 Then
                                MsgBox("Barkod bulunamadı!", MsgBoxStyle.Information)
                                Exit Sub
                            Else
                                ' When the new barcode is confirmed with OK, the lookup restarts
                                ' at L2L2L2L2L2 with the same code. This repeats until a lookup
                                ' succeeds or the user declines or cancels.
                                If MsgBox("Barkod bulunamadı! Yeni barkod tanımlamak ister misiniz?", MsgBoxStyle.YesNo, "Yeni Barkod?") = MsgBoxResult.Yes Then
                                    Form = New frmBarkodTanimla
                                    With Form
                                        .FormNew(sBarcode)
                                        If .Result = MsgBoxResult.Ok Then
                                            .Dispose()
                                            GoTo L2L2L2L2L2
                                        Else
                                            .Dispose()
                                        End If
                                    End With
                                End If
                                Exit Sub
                            End If
                        End If
                    End If
L1:
                    ' On a stock-code match with auto-continue on, the line is saved at once and
                    ' the dialog is never shown; this path does not reach the lot selection at L3.
                    If glb_BarkodVarsaDevam = 1 Then
                        cmdKaydet_Click(New Object, New System.EventArgs)
                        Exit Sub
                    Else
                        GoTo L3
                    End If

                End If
            End If
L3:
            ' Barcode matches always pass through here, and their auto-save happens later at the
            ' bNewBarkodAlindi check.
            IfStokDetayTakipPartiLotSelect()
        Else
            If StokSelect() = MsgBoxResult.Cancel Then Exit Sub
        End If

        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Or EvrakTuru = typEvrakTuru.Sayim_Sayim Then
            TabPage2.Visible = False
        End If

        ' Only a non-zero payment plan is matched against the combo.
        If odeme_plan_no > 0 Or odeme_plan_no < 0 Then
            For I = 0 To cboODEMEPLANI.Items.Count - 1
                ' The text before an item's first comma is its plan number; "3,..." gives token 3,
                ' which selects that item when odeme_plan_no is 3. Non-numeric tokens are skipped.
                sToken = Split(cboODEMEPLANI.Items(I), ",")(0)
                If IsNumeric(sToken) Then
                    If CLng(sToken) = odeme_plan_no Then cboODEMEPLANI.SelectedIndex = I : Exit For
                End If
            Next
        End If

        ' Only a barcode match with auto-continue saves here, after lot selection, and exits
        ' before the balances and dialog. Timestamps around the save are appended to glb_Timer.
        If glb_BarkodVarsaDevam = 1 Then If bNewBarkodAlindi Then glb_Timer = glb_Timer & vbCrLf & ",Barkod Kaydet ten önce" & Now.TimeOfDay.ToString : cmdKaydet_Click(New Object, New System.EventArgs) : glb_Timer = glb_Timer & vbCrLf & ",Barkod Kaydet ten sonra" & Now.TimeOfDay.ToString : Exit Sub

        FocusOnMiktar()
        lblBakiye.Text = GetStokBakiye(DepoNo, cSTOKLAR.sto_kod)
        ' Depends on cSTOKLAR having been set by the lookup or by StokSelect above.
        lblBakiyeSiparis.Text = GetSiparisBakiye()
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then
            ' With this setting on, the line note comes from the reason combo, prefilled with
            ' glb_sArizaSebebi and copied into txtLINEEXP.
            If glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 1 Then
                txtLINEEXP.Visible = False
                cboLINEEXP.Visible = True
                cboLINEEXP.Text = glb_sArizaSebebi
                txtLINEEXP.Text = cboLINEEXP.Text
            End If
        End If
        Me.ShowDialog()
        ' Stops normal completion from running on into the error handler.
        Exit Sub
L5:
        MsgBox("(FormNew) Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
    End Sub


End Class
